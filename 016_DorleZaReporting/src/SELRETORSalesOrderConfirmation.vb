' Builds a sale confirmation for one order: the report's data rows are the order's product lines,
' and the event handlers fill in labels and totals as each band prints. The report header runs
' first. It resets the running state, fills the ship-to and sold-to addresses, sets the title and
' notes, and loads the order's operational costs into _operationalCostDt, which later handlers
' read. Each detail row adds its line amount to _productLineTotal. Group bands then show that
' subtotal, embed the costs as a subreport, total products plus costs, and count quantities across
' both.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' A freshpack sales order report.
''' </summary>
Partial Public Class SELRETORSalesOrderConfirmation
    Inherits XtraReport

    Friend WithEvents lblInvPrice As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSumAmount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrOperationalCostSubReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblInvoiceTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblShipLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents XrTableRow33 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow34 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable12 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow35 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblNotes As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Set only by the constructors. When True, the header shows the "(Revised)" title.
    ''' </summary>
    Private Property _revised As Boolean

    ''' <summary>
    ''' Filled by the report header with one row per charged or credited cost. Credit rows hold
    ''' negative Quantity and Total, so plain sums over the table net them off.
    ''' </summary>
    Private Property _operationalCostDt As DataTable

    ''' <summary>
    ''' Running sum of detail line amounts. It is reset to zero in the report header so that
    ''' printing the report again does not carry over the last run's sum.
    ''' </summary>
    Private Property _productLineTotal As Decimal

    Private Property _sysArgs As ISystemArguments

    ''' <summary>
    ''' Left as Nothing when no customer matches the current row's CustomerCode.
    ''' </summary>
    Private Property _orderCustomer As Customer


    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        ' Without the revised flag the report prints the plain "Sale Confirmation" title.
        _revised = False
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal revised As Boolean)

        InitializeComponent()
        _revised = revised
        _sysArgs = sysArgs
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object,
                                         ByVal e As PrintEventArgs) _
        Handles ReportHeader.BeforePrint

        ' The state is reset here because the header prints before any detail or group band reads
        ' these fields.
        _operationalCostDt = Nothing
        _productLineTotal = 0D

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        SetShippingDetails()

        _orderCustomer = New Customer(_sysArgs)
        ' Any failed lookup result leaves the customer as Nothing rather than a half-opened
        ' record.
        If _orderCustomer.OpenRecordByCustomerCode(GetCurrentColumnValue("CustomerCode")).IsSuccessful = False Then
            _orderCustomer = Nothing
        End If

        If _revised Then
            lblTitle.Text = "Sale Confirmation (Revised)"
        Else
            lblTitle.Text = "Sale Confirmation"
        End If

        ' Set Note
        _operationalCostDt = FetchOrderOperationalCosts(GetCurrentColumnValue("OrderID"))

        Dim despatch = New Despatch(_sysArgs)
        despatch.OpenRecordByDespatchRef(GetCurrentColumnValue("DespatchRef"))
        ' The note comes from the despatch found by the current row's DespatchRef. An empty note
        ' hides the cell, so no blank notes area is printed.
        lblNotes.Text = despatch.DeliveryNote
        If lblNotes.Text = "" Then
            lblNotes.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the order's sundry costs that are either charged or credited to the customer. Once
    ''' the query has run, credited rows have their Quantity and Total made negative.
    ''' </summary>
    Private Function FetchOrderOperationalCosts(ByVal orderId As Integer) As DataTable
        Dim sqlQuery As String = "
            SELECT
                SundryCostType.SundryCostTypeDescription AS [Operational Cost Type],
                SUM(DespatchSundryCost.Quantity) AS Quantity,
                DespatchSundryCost.Amount AS [Rate],
                DespatchSundryCost.CreditToCustomer,
                SUM(
                    DespatchSundryCost.Amount * DespatchSundryCost.Quantity
                ) AS Total
            FROM
                DespatchSundryCost
                INNER JOIN Despatch ON DespatchSundryCost.DespatchID = Despatch.DespatchID
                INNER JOIN SundryCostType ON DespatchSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
            "

        ' Identical cost rows collapse into one row. Total sums Amount times Quantity across them,
        ' and Quantity sums across them too. Two rows of 3 at 4.00 give Quantity 6 and Total
        ' 24.00.
        Dim sqlGroup As String = "
            GROUP BY
                SundryCostType.SundryCostTypeDescription,
                DespatchSundryCost.Quantity,
                DespatchSundryCost.Amount,
                DespatchSundryCost.CreditToCustomer"

        Dim args = New Despatch.FilterArguments()
        ' The filter matches the order ID exactly. It is turned into a WHERE clause, and the
        ' charge-or-credit condition is added after it.
        args.OrderId("=") = orderId
        Dim sqlArgs = args

        Dim sqlWhere = String.Format("{0} AND (DespatchSundryCost.ChargeToCustomer = 1 OR DespatchSundryCost.CreditToCustomer = 1)",
                                     Data.CreateWhereFromArrayList(sqlArgs))

        Dim dataTable As DataTable

        Using command = CreateCommand(_sysArgs, Nothing, sqlArgs,
                                      sqlQuery, sqlWhere, String.Empty, sqlGroup)
            dataTable = ExecuteDataTable(_sysArgs, Nothing, command)
        End Using

        For Each row As DataRow In dataTable.Rows
            ' A credit row with Quantity 2 and Total 10.00 becomes -2 and -10.00. Sums taken later
            ' then subtract credits from charges.
            If row("CreditToCustomer") Then
                row("Quantity") = -1 * row("Quantity")
                row("Total") = -1 * row("Total")
            End If
        Next

        Return dataTable
    End Function


    Private Sub Detail_BeforePrint(ByVal sender As Object,
                                   ByVal e As PrintEventArgs) _
        Handles Detail.BeforePrint

        ' The quantity is read again as a Decimal for the product below, so this local does not
        ' feed the amount.
        Dim quantity As Decimal = GetCurrentColumnValue("Quantity")

        Dim unitPrice As Decimal = CDec(GetCurrentColumnValue("PricePerUnit"))

        lblInvPrice.Text = unitPrice.ToString("c2")

        ' For example, 10 units at 2.50 gives 25.00, which is shown on the line and added to the
        ' running product total.
        Dim amountToInvoice As Decimal = unitPrice * CDec(GetCurrentColumnValue("Quantity"))
        _productLineTotal += amountToInvoice

        ' The "c2" format prints currency with two decimals, using the current culture's symbol
        ' and separators.
        lblAmount.Text = amountToInvoice.ToString("c2")
    End Sub

    Private Sub gfDetail_BeforePrint(ByVal sender As Object,
                                     ByVal e As PrintEventArgs) _
        Handles gfDetail.BeforePrint

        ' The footer prints after all detail rows of the group, so the running total is complete
        ' by then.
        lblSumAmount.Text = _productLineTotal.ToString("c2")
    End Sub

    Private Sub gfOperationalCosts_BeforePrint(ByVal sender As Object,
                                               ByVal e As PrintEventArgs) _
          Handles gfOperationalCosts.BeforePrint

        ' The subreport is built only when there are cost rows. Otherwise it is hidden, so no
        ' empty cost table prints.
        If _operationalCostDt.Rows.Count > 0 Then
            xrOperationalCostSubReport.Visible = True
            Dim xr = New SELRETORSubOperationalCosts()
            xr.DataSource = _operationalCostDt
            xrOperationalCostSubReport.ReportSource = xr
        Else
            xrOperationalCostSubReport.Visible = False
        End If

    End Sub


    Private Sub gfSaleAndTotal_BeforePrint(ByVal sender As Object,
                                        ByVal e As PrintEventArgs) _
    Handles gfSaleAndTotal.BeforePrint
        ' Negative credit rows reduce the sum. With products of 100.00, a charge of 24.00 and a
        ' credit of -10.00, the invoice total is 114.00.
        Dim operationalCost = (From row In _operationalCostDt
                              Select CDec(row("Total"))).Sum + _productLineTotal
        lblInvoiceTotal.Text = operationalCost.ToString("c2")
    End Sub


    ''' <summary>
    ''' The ship-to lines come from the first row of the report's DataSource, which must be a
    ''' DataTable. The sold-to lines come from the customer's first invoice address.
    ''' </summary>
    Private Sub SetShippingDetails()
        Dim dataTable = DirectCast(DataSource, DataTable)
        Dim shipAddress = New EntityAddress(_sysArgs)
        If dataTable.Rows.Count > 0 Then
            ' The street number and road are joined with a space. The suburb, town and postal code
            ' on the next line are joined the same way.
            lblShipLn2.Text = dataTable.Rows(0)("ShipStreetNum") + " " + dataTable.Rows(0)("ShipRoad")
            lblShipLn3.Text = dataTable.Rows(0)("ShipSuburb") + " " + dataTable.Rows(0)("ShipTown") + " " + dataTable.Rows(0)("ShipPostalCode")
            lblShipLn4.Text = CStr(dataTable.Rows(0)("ShipCountry"))
        End If

        Dim customer = New Customer(_sysArgs)
        If customer.OpenRecordByCustomerCode(GetCurrentColumnValue("CustomerCode")).Result = IMethodResult.MethodResultStatus.Successful Then
            Dim customerAddresses As List(Of EntityAddress) = customer.Entity.EntityAddresss
            ' Only addresses flagged as invoice addresses count. The first of them is used, and
            ' the result is Nothing when there is none.
            shipAddress = If(customerAddresses.AsEnumerable().Where(Function(x) x.IsInvoiceAddress).Count > 0,
                             customerAddresses.AsEnumerable().Where(Function(x) x.IsInvoiceAddress).First,
                             Nothing)
            customerAddresses = Nothing
        Else
            shipAddress = Nothing
        End If
        customer = Nothing

        If IsNothing(shipAddress) = False Then
            lblSoldLn2.Text = shipAddress.StreetNumber + " " + shipAddress.StreetRoad
            lblSoldLn3.Text = shipAddress.Suburb + " " + shipAddress.CityTown + " " + shipAddress.PostalCode
            lblSoldLn4.Text = shipAddress.Country
        Else
            ' When the customer lookup fails or no invoice address exists, the sold-to block
            ' repeats the ship-to lines.
            lblSoldLn2.Text = lblShipLn2.Text
            lblSoldLn3.Text = lblShipLn3.Text
            lblSoldLn4.Text = lblShipLn4.Text
        End If

    End Sub

    ''' <summary>
    ''' Whrse Address derived from The Order's Despatch' Whrse
    ''' </summary>
    Private Sub ghSaleAndTotal_BeforePrint(sender As Object, e As PrintEventArgs) Handles ghSaleAndTotal.BeforePrint

        ' The warehouse address comes from columns on the current data row. They are joined the
        ' same way as the ship-to lines.
        lblWhrseAddress1.Text = GetCurrentColumnValue("WhrseStreetNum") + " " + GetCurrentColumnValue("WhrseRoad")
        lblWhrseAddress2.Text = GetCurrentColumnValue("WhrseSuburb") + " " + GetCurrentColumnValue("WhrseCity") + " " + GetCurrentColumnValue("WhrsePostalCode")
        lblWhrseAddress3.Text = GetCurrentColumnValue("WhrseCountry")

        ' The count adds the cost quantities, with credits negative, to the quantities of every
        ' row in the DataSource. For example, product lines of 40 and 20 with costs of 6 and -2
        ' give 64.
        Dim totalCrates = (From row As DataRow In _operationalCostDt
                           Select CDec(row("Quantity"))).Sum +
                          (From row As DataRow In DirectCast(DataSource, DataTable)
                           Select CDec(row("Quantity"))).Sum
        ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves going to the
        ' even number, so 12.5 becomes 12 and 13.5 becomes 14.
        Dim colliCount = Convert.ToInt32(totalCrates)
        lblTotalQuantity.Text = colliCount
    End Sub

End Class
