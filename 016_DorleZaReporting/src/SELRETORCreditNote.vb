' Fills in a DevExpress credit note report while it prints. The report header clears the running
' state, writes the organisation and address blocks, and loads the customer whose fair trade
' setting controls the FT column. Each detail row adds its line amount to a running product total.
' Group footers then show that total negated, load the operational costs into a subreport, and
' combine both into the final total. The handlers share _productLineTotal, _operationalCostDt and
' _orderCustomer, so the header must print before the details, and the operational costs footer
' before the total footer, which reads the cost table.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class SELRETORCreditNote
    Inherits DevExpress.XtraReports.UI.XtraReport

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
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents CreditNoteReportDataSource1 As CreditNoteReportDataSource
    Friend WithEvents Vw_CreditNoteReportTableAdapter As CreditNoteReportDataSourceTableAdapters.vw_CreditNoteReportTableAdapter

    ''' <summary>
    ''' Operational cost rows for the current credit note, with rows credited to the customer
    ''' already negated. gfOperationalCosts fills it and gfSaleAndTotal sums it.
    ''' </summary>
    Private Property _operationalCostDt As DataTable
    ''' <summary>
    ''' Running sum of the unsigned line amounts (invoice price times quantity). It is negated only
    ''' when displayed.
    ''' </summary>
    Private Property _productLineTotal As Decimal
    Private Property _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)

        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Nothing when the customer code lookup fails, which turns off both the FT column and the FT
    ''' header.
    ''' </summary>
    Private Property _orderCustomer As Customer

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        ' Clearing the running state here keeps totals from an earlier generation of the document
        ' out of this one.
        _operationalCostDt = Nothing
        _productLineTotal = 0D

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        Me.SetShippingDetails()

        'Get Customer Object
        Me._orderCustomer = New Customer(_sysArgs)
        ' The customer code is read from whichever row is current when the header prints.
        Dim orderCustomerResult = Me._orderCustomer.OpenRecordByCustomerCode(CStr(GetCurrentColumnValue("CustomerCode")))
        If orderCustomerResult.IsSuccessful = False Then
            Me._orderCustomer = Nothing
        End If

    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        'FT
        Dim fairTradeAmount As Decimal = 0D
        Dim fairTradeQuantity As Decimal = 0D
        ' Fair trade applies only when all three conditions hold. Otherwise both values stay 0 and
        ' the invoice price reduces to the credit rate.
        If Registry.AppReg(_sysArgs).UseFairTrade AndAlso Me._orderCustomer IsNot Nothing AndAlso Me._orderCustomer.ChargeFairTrade Then
            fairTradeAmount = CDec(Me.GetCurrentColumnValue("FairTradeRatePerPack"))
            fairTradeQuantity = CDec(Me.GetCurrentColumnValue("FairTradeQuantity"))
            Me.lblFT.Text = fairTradeAmount.ToString("c2")
        Else
            Me.lblFT.Text = String.Empty
        End If

        'Invoice Price 
        Dim origQuantity As Decimal = CDec(GetCurrentColumnValue("Quantity"))
        ' Spreads the line's fair trade charge over its quantity. For example, credit rate 10, FT
        ' rate 0.50, FT quantity 4 and quantity 8 give 10 + (0.50 × 4) / 8 = 10.25. A zero
        ' Quantity raises DivideByZeroException, because this is Decimal division.
        Dim invPrice As Decimal = CDec(GetCurrentColumnValue("CreditRate")) + ((fairTradeAmount * fairTradeQuantity) / origQuantity)
        Me.lblInvPrice.Text = invPrice.ToString("c2")

        'Amount
        Dim orderLineTotal As Decimal = invPrice * CDec(GetCurrentColumnValue("Quantity"))
        ' The total is kept positive and only flipped for display, so a credit shows as negative.
        ' Continuing the example, 10.25 × 8 adds 82.00 and the label shows -82.00.
        Me._productLineTotal += orderLineTotal
        Me.lblAmount.Text = (orderLineTotal * -1).ToString("c2")
    End Sub

    Private Sub gfDetail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles gfDetail.BeforePrint
        'Sum of Amount
        Me.lblSumAmount.Text = (Me._productLineTotal * -1).ToString("c2")
    End Sub

    Private Sub gfOperationalCosts_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles gfOperationalCosts.BeforePrint
        'Credit Operational Costs
        'Get Credit Note Operational Costs
        Dim creditNoteOperationalCostBO As New CreditNoteOperationalCost(_sysArgs)
        Dim filter As New CreditNoteOperationalCost.FilterArguments
        With filter
            .CreditNoteId("=") = CInt(Me.GetCurrentColumnValue("CreditNoteID"))
        End With
        ' The subreport data comes from the credit note ID of the current row.
        _operationalCostDt = creditNoteOperationalCostBO.GetCreditNoteOperationalCostReportDataSource(filter, True)

        'Multiply any costs with "Credit To Customer" set to True by -1
        For Each row As DataRow In _operationalCostDt.Rows
            ' The table is changed in place, so the subreport and the final total both see the new
            ' signs. A cost of 15 credited to the customer becomes -15, while costs not credited
            ' stay positive.
            If CBool(row("Credit To Customer")) Then
                row("Quantity") = -1 * row("Quantity")
                row("Total") = -1 * row("Total")
            End If
        Next

        'OperationalCosts
        If _operationalCostDt.Rows.Count > 0 Then
            ' The subreport is shown only when there is at least one cost row.
            Me.xrOperationalCostSubReport.Visible = True
            Dim costSub As New SELRETORSubOperationalCosts
            costSub.DataSource = _operationalCostDt
            Me.xrOperationalCostSubReport.ReportSource = costSub
        Else
            Me.xrOperationalCostSubReport.Visible = False
        End If
    End Sub

    Private Sub gfSaleAndTotal_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles gfSaleAndTotal.BeforePrint
        'Sum of Total
        Dim invoicetotal As Decimal = (Aggregate x As DataRow In _operationalCostDt.AsEnumerable Into Sum(CDec(x("Total")))) + (_productLineTotal * -1)
        Me.lblInvoiceTotal.Text = invoicetotal.ToString("c2")
    End Sub

    ''' <summary>
    ''' Ship-to lines come from the first row of the report's DataTable. Sold-to lines come from the
    ''' customer's first invoice address, or copy the ship-to text when no such address is found.
    ''' </summary>
    Private Sub SetShippingDetails()
        'Get Order
        Dim queryResultDT As DataTable = CType(Me.DataSource, DataTable)

        'Get Address of Order
        Dim clientAddress = New EntityAddress(_sysArgs)

        ' With no rows, the shipping labels keep whatever text they already have, and the sold-to
        ' fallback copies that text.
        If queryResultDT.Rows.Count > 0 Then
            'Populating Shipping label
            Me.lblShipLn2.Text = queryResultDT.Rows(0)("CustomerStreetNo") _
                + " " _
                + queryResultDT.Rows(0)("CustomerRoad")
            Me.lblShipLn3.Text = queryResultDT.Rows(0)("CustomerSuburb") _
                + " " _
                + queryResultDT.Rows(0)("CustomerCity") _
                + " " _
                + queryResultDT.Rows(0)("CustomerPostCode")
            Me.lblShipLn4.Text = queryResultDT.Rows(0)("CustomerCountry")

        End If

        Dim client As Customer = New Customer(_sysArgs)
        ' This customer is loaded separately from _orderCustomer, because the header calls this
        ' method before it loads _orderCustomer.
        If client.OpenRecordByCustomerCode(CStr(Me.GetCurrentColumnValue("CustomerCode"))).Result = IMethodResult.MethodResultStatus.Successful Then
            ' Picks the first address flagged as an invoice address, or Nothing when none is
            ' flagged.
            clientAddress = If((From w As EntityAddress In client.Entity.EntityAddresss
                                Where w.IsInvoiceAddress).Count > 0,
                               (From w As EntityAddress In client.Entity.EntityAddresss
                                Where w.IsInvoiceAddress).First,
                               Nothing)
        Else
            clientAddress = Nothing
        End If

        client = Nothing

        'Populating sold to lable 
        If clientAddress IsNot Nothing Then
            Me.lblSoldLn2.Text = clientAddress.StreetNumber + " " + clientAddress.StreetRoad
            Me.lblSoldLn3.Text = clientAddress.Suburb + " " + clientAddress.CityTown + " " + clientAddress.PostalCode
            Me.lblSoldLn4.Text = clientAddress.Country
        Else
            ' Without an invoice address, sold-to repeats the shipping lines set above.
            Me.lblSoldLn2.Text = Me.lblShipLn2.Text
            Me.lblSoldLn3.Text = Me.lblShipLn3.Text
            Me.lblSoldLn4.Text = Me.lblShipLn4.Text
        End If
    End Sub

    Private Sub lblHeaderFT_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblHeaderFT.BeforePrint
        'HeaderFT
        If Registry.AppReg(_sysArgs).UseFairTrade AndAlso _orderCustomer IsNot Nothing AndAlso _orderCustomer.ChargeFairTrade Then
            ' Uses the same condition as Detail_BeforePrint, so the header and the column values
            ' appear or stay blank together.
            Me.lblHeaderFT.Text = "FT"
        Else
            Me.lblHeaderFT.Text = String.Empty
        End If
    End Sub
End Class
