' Builds a sales invoice report from a despatch data table, with ship-to and sold-to addresses,
' per-line prices that may carry a fair-trade uplift, a product subtotal, an operational-cost
' subreport and a grand total. Control follows the report's print events. The report header resets
' the running state and loads the destination customer. Each detail row adds to _productLineTotal.
' The operational-costs footer fills _operationalCostDt, and the sale-and-total footer then sums
' both. The customer loaded in the header decides whether the fair-trade column shows, both in
' detail rows and in the header cell.
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI

Partial Public Class SELRETORSalesInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DespatchSalesInvoiceDataSource1 As DorleZa.Reporting.DespatchSalesInvoiceDataSource
    Friend WithEvents Vw_DespatchSalesInvoiceTableAdapter As DorleZa.Reporting.DespatchSalesInvoiceDataSourceTableAdapters.vw_DespatchSalesInvoiceTableAdapter
    Friend WithEvents lblFT As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblInvPrice As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblHeaderFT As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSumAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrOperationalCostSubReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblInvoiceTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn4 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Filled by the operational-costs group footer and read by the sale-and-total footer, so it
    ''' must be loaded before the grand total prints.
    ''' </summary>
    Private Property _operationalCostDt As DataTable
    ''' <summary>
    ''' Running sum of detail line amounts; reset in the report header and shown as the product
    ''' subtotal.
    ''' </summary>
    Private Property _productLineTotal As Decimal
    Private Property _sysArgs As ISystemArguments
    ''' <summary>
    ''' Customer matched on the DestinationCode of the row current at header time; set to Nothing
    ''' when the lookup fails, which switches the fair-trade column off.
    ''' </summary>
    Private Property _orderCustomer As Customer
    ''' <summary>
    ''' When True, operational costs from credit notes referenced in the data are merged into the
    ''' cost subreport and the grand total.
    ''' </summary>
    Public Property IncludeCreditOperationalCosts As Boolean = False

    ''' <summary>
    ''' Returns ReportData as DataTable
    ''' </summary>
    Public ReadOnly Property ReportData As DataTable
        Get
            ' Expects DataSource to be a DataTable; the credit-note lookup and SetShippingDetails
            ' both rely on this.
            Return CType(Me.DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' The system arguments are kept for every later registry, customer and cost lookup.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint
        ' Clears running state so a repeated render does not carry over totals from an earlier
        ' pass.
        _operationalCostDt = Nothing
        _productLineTotal = 0

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        SetShippingDetails()

        _orderCustomer = New Customer(_sysArgs)
        ' A failed lookup leaves _orderCustomer as Nothing, and detail rows then print no
        ' fair-trade values.
        If Not _orderCustomer.OpenRecordByCustomerCode(GetCurrentColumnValue("DestinationCode")).IsSuccessful Then
            _orderCustomer = Nothing
        End If
    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Detail.BeforePrint
        Dim fairTradeRatePerPack As Decimal = 0
        Dim fairTradeQuantity As Decimal = 0
        ' Fair trade applies only when the application setting is on, the customer was found and
        ' that customer is charged fair trade; otherwise rate and quantity stay 0 and add nothing.
        If Registry.AppReg(_sysArgs).UseFairTrade AndAlso _orderCustomer IsNot Nothing AndAlso _orderCustomer.ChargeFairTrade Then
            fairTradeRatePerPack = GetCurrentColumnValue("FairTradeRatePerPack")
            fairTradeQuantity = GetCurrentColumnValue("FairTradeQuantity")
            lblFT.Text = fairTradeRatePerPack.ToString("c2")
        Else
            lblFT.Text = String.Empty
        End If

        Dim quantity As Decimal = GetCurrentColumnValue("Quantity")
        Dim invoicePrice As Decimal = GetCurrentColumnValue("UnitPrice")
        ' Spreads the fair-trade charge over the line quantity. For example, unit price 2.00, rate
        ' 0.10 and fair-trade quantity 12 over 6 packs give 2.00 + 1.20 / 6 = 2.20. Math.Abs keeps
        ' the uplift positive on negative quantities. The guard skips the division when quantity
        ' is zero, which leaves the plain unit price.
        If quantity <> 0 Then
            invoicePrice += ((fairTradeRatePerPack * fairTradeQuantity) / Math.Abs(quantity))
        End If

        lblInvPrice.Text = invoicePrice.ToString("c2")
        'Multiply the invoicePrice by the quantity so that the invoice price is mathematically validated
        'If Fair Trade is in play then the sum may not add up without this multiplication
        Dim amount As Decimal = invoicePrice * CDec(GetCurrentColumnValue("Quantity"))
        ' Amount uses the adjusted price, so with -6 packs at 2.20 the line adds -13.20 to the
        ' subtotal.
        _productLineTotal += amount
        lblAmount.Text = amount.ToString("c2")
    End Sub

    Private Sub gfDetail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfDetail.BeforePrint
        lblSumAmount.Text = _productLineTotal.ToString("c2")
    End Sub

    Private Sub gfOperationalCosts_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfOperationalCosts.BeforePrint
        ' Starts from the sundry costs of the current despatch; credit-note costs may be appended
        ' below.
        _operationalCostDt = DespatchSundryCost.GetDespatchSundryCostsForSELRETORReport(_sysArgs, GetCurrentColumnValue("DespatchID"))

        If IncludeCreditOperationalCosts Then
            Dim filterArgs = New CreditNoteOperationalCost.FilterArguments
            'Get credit note ids:
            Dim creditNoteIds As List(Of Integer) = (From dr As DataRow In ReportData.AsEnumerable
                                                     Where dr.NzInt("CreditNoteId") > 0
                                                     Select dr.NzInt("CreditNoteId")).Distinct.ToList
            ' Only distinct credit note ids greater than zero are used, and nothing is fetched
            ' when none are found.
            If creditNoteIds.Count > 0 Then
                filterArgs.CreditNoteIds("=") = creditNoteIds
                Dim dt As DataTable = (New CreditNoteOperationalCost(_sysArgs)).GetCreditNoteOperationalCostReportDataSource(filterArgs, True)

                ' Rows flagged Credit To Customer have quantity and total negated, so a credit of
                ' 5.00 becomes -5.00 and lowers the invoice total.
                For Each dr As DataRow In dt.Rows
                    If CBool(dr("Credit To Customer")) Then
                        dr("Quantity") = -1 * dr("Quantity")
                        dr("Total") = -1 * dr("Total")
                    End If
                Next
                ' DataTable.Merge appends the credit rows into the sundry cost table, matching
                ' columns by name.
                _operationalCostDt.Merge(dt)
            End If
        End If

        ' The subreport is hidden when there are no cost rows at all, whether despatch or credit
        ' costs.
        If _operationalCostDt.Rows.Count > 0 Then
            xrOperationalCostSubReport.Visible = True
            Dim rpt As New SELRETORSubOperationalCosts
            rpt.DataSource = _operationalCostDt
            xrOperationalCostSubReport.ReportSource = rpt
        Else
            xrOperationalCostSubReport.Visible = False
        End If

    End Sub

    Private Sub gfSaleAndTotal_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfSaleAndTotal.BeforePrint
        ' Grand total is the sum of every cost row's Total, including negated credits, plus the
        ' product subtotal; costs of 10.00 and -5.00 with products of 100.00 give 105.00.
        Dim invoiceTotal As Decimal = _operationalCostDt.AsEnumerable.Sum(Function(x) CDec(x.Item("Total"))) + _productLineTotal
        lblInvoiceTotal.Text = invoiceTotal.ToString("c2")
    End Sub

    ''' <summary>
    ''' Ship-to lines come from the first data row. Sold-to lines use the customer's invoice address
    ''' and fall back to copying the ship-to lines. With no rows, the ship-to cells keep their
    ''' existing text.
    ''' </summary>
    Private Sub SetShippingDetails()
        Dim cDt As DataTable = CType(Me.DataSource, DataTable)
        Dim deliveryAddress As New EntityAddress(_sysArgs)
        If cDt.Rows.Count > 0 Then
            lblShipLn2.Text = cDt.Rows(0).Item("DestinationStreetNo") + " " + cDt.Rows(0).Item("DestinationRoad")
            lblShipLn3.Text = cDt.Rows(0).Item("DestinationSuburb") + " " + cDt.Rows(0).Item("DestinationCity") + " " + cDt.Rows(0).Item("DestinationPostCode")
            lblShipLn4.Text = cDt.Rows(0).Item("DestinationCountry")
        End If

        Dim customer As New Customer(_sysArgs)
        ' Picks the first address flagged as an invoice address, or Nothing if the customer lookup
        ' fails or none is flagged.
        deliveryAddress = If(customer.OpenRecordByCustomerCode(GetCurrentColumnValue("DestinationCode")).Result <> IMethodResult.MethodResultStatus.Success, Nothing, customer.Entity.EntityAddresss.AsEnumerable.Where(Function(w) w.IsInvoiceAddress).FirstOrDefault)
        customer = Nothing
        If deliveryAddress IsNot Nothing Then
            lblSoldLn2.Text = deliveryAddress.StreetNumber & " " & deliveryAddress.StreetRoad
            lblSoldLn3.Text = deliveryAddress.Suburb & " " & deliveryAddress.CityTown & " " & deliveryAddress.PostalCode
            lblSoldLn4.Text = deliveryAddress.Country
        Else
            lblSoldLn2.Text = lblShipLn2.Text
            lblSoldLn3.Text = lblShipLn3.Text
            lblSoldLn4.Text = lblShipLn4.Text
        End If

    End Sub

    Private Sub lblHeaderFT_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles lblHeaderFT.BeforePrint
        ' Uses the same condition as the detail rows, so the FT heading appears exactly when the
        ' column holds values.
        If Registry.AppReg(_sysArgs).UseFairTrade AndAlso _orderCustomer IsNot Nothing AndAlso _orderCustomer.ChargeFairTrade Then
            lblHeaderFT.Text = "FT"
        Else
            lblHeaderFT.Text = String.Empty
        End If

    End Sub
End Class
