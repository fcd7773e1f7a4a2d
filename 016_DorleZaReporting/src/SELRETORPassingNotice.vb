' Prints a despatch notice with DevExpress reporting. The report header handler resets the running
' total and fills the organisation and address labels. It also loads the order's customer and
' fetches the cost table for the current DespatchID. Detail rows add their line amounts to the
' running total, and the group footers print that sum, an optional sub-report of sundry costs and
' a grand total. The footers read state left by the header and detail handlers, so the header must
' print first, and the fair-trade cell uses the customer the header loaded.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports DorleZa.Interfaces
Imports Torvovia.Reporting

Partial Public Class SELRETORPassingNotice
    Inherits XtraReport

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
    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell

#Region "Member data"

    ''' <summary>
    ''' Cost rows for the current despatch, set in the report header and read by the sub-report
    ''' footer and the grand total.
    ''' </summary>
    Private Property _operationalCostDt As DataTable
    ''' <summary>
    ''' Running sum of the detail line amounts, reset to zero in the header so each pass through the
    ''' report starts from zero.
    ''' </summary>
    Private Property _productLineTotal As Decimal
    Private Property _sysArgs As ISystemArguments
    ''' <summary>
    ''' Left Nothing when the customer code cannot be opened, and the fair-trade check tests for
    ''' that.
    ''' </summary>
    Private Property _orderCustomer As Customer
#End Region


#Region "Constructors"

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()

        InitializeComponent()

        _sysArgs = sysArgs

    End Sub

#End Region


#Region "Report Event Handlers"
    ''' <summary>
    ''' Function to populate the report data source
    ''' </summary>
    ''' <param name="sender">The control to be populated</param>
    ''' <param name="e">Additional arguments</param>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint

        _operationalCostDt = Nothing
        _productLineTotal = Decimal.Zero

        ''Populate the organisation, contact

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)

        Me.SetShippingDetails()

        _orderCustomer = New Customer(_sysArgs)
        ' The customer code and despatch id are read from the data source row that is current when
        ' the header prints.
        Dim customerResult As IMethodResult = _orderCustomer.OpenRecordByCustomerCode(CStr(Me.GetCurrentColumnValue("CustomerCode")))
        If customerResult.IsSuccessful = False Then
            _orderCustomer = Nothing
        End If

        _operationalCostDt = (DespatchSundryCost.GetDespatchSundryCostsForSELRETORReport(_sysArgs, CInt(Me.GetCurrentColumnValue("DespatchID"))))

    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Detail.BeforePrint

        'get quantity
        Dim quantity As Decimal = CDec(Me.GetCurrentColumnValue("Quantity"))


        'calculate stick total
        Dim stickTotal As Decimal = CDec(Me.GetCurrentColumnValue("PricePerUnit")) * quantity

        'calculate total
        _productLineTotal += stickTotal

        ' "c2" formats the amount as currency with two decimals in the current culture.
        Me.lblAmount.Text = stickTotal.ToString("c2")

    End Sub

    Private Sub gfDetail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfDetail.BeforePrint
        ' Shows the product total gathered by the detail handler, e.g. lines of 7.50 and 4.00
        ' print 11.50.
        Me.lblSumAmount.Text = _productLineTotal.ToString("c2")
    End Sub

    Private Sub gfOperationalCosts_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfOperationalCosts.BeforePrint

        ' The sub-report is built only when there are cost rows; otherwise the control is hidden
        ' so no empty section prints.
        If _operationalCostDt.Rows.Count > 0 Then
            Me.xrOperationalCostSubReport.Visible = True
            Dim operationalCostsReport As New SELRETORSubOperationalCosts()
            operationalCostsReport.DataSource = _operationalCostDt
            Me.xrOperationalCostSubReport.ReportSource = operationalCostsReport
        Else
            Me.xrOperationalCostSubReport.Visible = False
        End If

    End Sub

    Private Sub gfSaleAndTotal_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles gfSaleAndTotal.BeforePrint


        ' The grand total adds each cost row's Total to the product total, e.g. costs of 5.00 and
        ' 10.00 with products of 11.50 print 26.50; with no cost rows the cost sum is zero.
        Dim costTotal As Decimal = (From x As DataRow In _operationalCostDt Select CDec(x("Total"))).Sum()
        Dim TotalSale As Decimal = costTotal + _productLineTotal

        Me.lblInvoiceTotal.Text = TotalSale.ToString("c2")

    End Sub

#End Region

#Region "Methods"

    Private Sub SetShippingDetails()

        ' The report's data source is cast to a DataTable. The ship-to lines come from its first
        ' row and stay unset when it has no rows.
        Dim addressTable As DataTable = CType(Me.DataSource, DataTable)

        'first get shipping address, fall to sold address if no shipping address

        Dim shippingAddress As EntityAddress = New EntityAddress(_sysArgs)

        If addressTable.Rows.Count > 0 Then
            Me.lblShipLn2.Text = CType(addressTable.Rows(0)("ShipStreetNum") + " " + addressTable.Rows(0)("ShipRoad"), String)
            Me.lblShipLn3.Text = CType(addressTable.Rows(0)("ShipSuburb") + " " + addressTable.Rows(0)("ShipTown") + " " + addressTable.Rows(0)("ShipPostalCode"), String)
            Me.lblShipLn4.Text = CType(addressTable.Rows(0)("ShipCountry"), String)
        End If

        Dim customerEntity As New Customer(_sysArgs)
        ' Despite the variable name, the sold-to lines use the customer's first address flagged as
        ' the invoice address. If the customer cannot be opened or has no such address, the
        ' ship-to text is copied instead.
        If customerEntity.OpenRecordByCustomerCode(CStr(Me.GetCurrentColumnValue("CustomerCode"))).Result = IMethodResult.MethodResultStatus.Success Then
            Dim addresses As List(Of EntityAddress) = customerEntity.Entity.EntityAddresss
            shippingAddress = (From w As EntityAddress In addresses Where w.IsInvoiceAddress).FirstOrDefault()
            addresses = Nothing
        Else
            shippingAddress = Nothing
        End If
        customerEntity = Nothing


        If Not shippingAddress Is Nothing Then
            Me.lblSoldLn2.Text = shippingAddress.StreetNumber & " " & shippingAddress.StreetRoad
            Me.lblSoldLn3.Text = shippingAddress.Suburb & " " & shippingAddress.CityTown & " " & shippingAddress.PostalCode
            Me.lblSoldLn4.Text = shippingAddress.Country
        Else
            Me.lblSoldLn2.Text = Me.lblShipLn2.Text
            Me.lblSoldLn3.Text = Me.lblShipLn3.Text
            Me.lblSoldLn4.Text = Me.lblShipLn4.Text
        End If

    End Sub

    Private Sub lblHeaderFT_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles lblHeaderFT.BeforePrint
        ' Prints FT only when the application registry enables fair trade and the loaded customer
        ' is charged for it. A customer that failed to load gives an empty cell.
        If Registry.AppReg(_sysArgs).UseFairTrade = True AndAlso Not _orderCustomer Is Nothing AndAlso _orderCustomer.ChargeFairTrade Then
            Me.lblHeaderFT.Text = "FT"
        Else
            Me.lblHeaderFT.Text = ""
        End If
    End Sub

#End Region

End Class
