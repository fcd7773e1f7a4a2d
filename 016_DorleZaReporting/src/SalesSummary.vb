' Prints a sales summary grouped by customer, order and despatch, and works out a shed-door figure
' for each group as revenue less transport cost, divided by quantity. The constructor reads a
' forex flag once, and every handler checks it. It switches the output between dollar-formatted
' and plain numbers. At customer and grand-total level it also swaps the totals table for a
' currency subreport. Each footer handler rescans the whole DataSource for rows matching the
' current group's key. Transport cost is taken once per despatch, from that despatch's first row.
' GroupData collapses duplicate product lines and is meant to run before printing, because every
' handler reads whatever DataSource holds then.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core

Public Class SalesSummary
    Inherits Torvovia.Reporting.BaseReportPortrait


#Region " Constructors "

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        Me.InitializeComponent()
        ' The flag is read only here, so a registry change after construction does not affect this
        ' report instance.
        Dim reg = BusinessObjects.Registry.AppReg(mSysArgs)
        _useForex = reg.UseForex
        reg = Nothing
    End Sub

#End Region

#Region " Variables "

    ''' <summary>
    ''' When True, formatting drops the dollar sign and the customer and grand totals come from
    ''' currency subreports.
    ''' </summary>
    Private _useForex As Boolean

#End Region


#Region "Report Designer Methods"

    ''' <summary>
    ''' A despatch ref containing "C" is treated as a credit: only the caption changes and no
    ''' shed-door figure is computed for it.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim despatchRef = CStr(GetCurrentColumnValue("DespatchRef"))

        If despatchRef.Contains("C") Then
            Me.lblLoadTotal.Text = "Credit Total"
        Else
            Me.lblLoadTotal.Text = "Load Total"
            Dim customerCode = CStr(GetCurrentColumnValue("CustomerCode"))
            Dim dt = CType(DataSource, DataTable)

            If dt.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Rows must match both the despatch ref and the customer code of the current group.
            Dim rowsForDespatch = From row In dt Where NzStr(row, "DespatchRef") = despatchRef AndAlso NzStr(row, "CustomerCode") = customerCode
            If rowsForDespatch.Count = 0 Then
                Exit Sub
            End If

            Dim dtDespatchTotal = rowsForDespatch.CopyToDataTable()

            ' TransportCost is read from the first row only, not summed, so it counts once per
            ' despatch. Example: revenue 1000, transport 200, quantity 40 gives (1000 - 200) / 40
            ' = 20.00.
            Dim transportTotal As Decimal = dtDespatchTotal.Rows(0)("TransportCost")
            Dim revenueTotal = (From dr In dtDespatchTotal Select NzDec(dr, "Revenue")).Sum
            Dim quantityTotal = (From dr In dtDespatchTotal Select NzDec(dr, "Quantity")).Sum

            Dim shedDoor As Decimal
            ' Decimal division by zero throws, so a zero quantity yields 0 instead.
            If quantityTotal = 0 Then
                shedDoor = 0
            Else
                shedDoor = (revenueTotal - transportTotal) / quantityTotal
            End If

            If Not _useForex Then
                Me.lblShedDoor.Text = String.Format("{0:$0.00}", shedDoor)
            Else
                Me.lblShedDoor.Text = String.Format("{0:0.00}", shedDoor)
            End If
        End If

    End Sub


    Private Sub GroupFooter3_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter3.BeforePrint
        Dim customerCode = CStr(GetCurrentColumnValue("CustomerCode"))

        Dim dt = CType(DataSource, DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim rowsForCustomer = From row In dt Where NzStr(row, "CustomerCode") = customerCode
        If rowsForCustomer.Count = 0 Then
            Exit Sub
        End If

        Dim dtCustomerTotal = rowsForCustomer.CopyToDataTable()

        If Not _useForex Then
            'work out transportation cost abd deduct from revenue
            ' then divide by quanitity
            Dim transportCostCustomer As Decimal
            ' The customer's rows are grouped by despatch and one TransportCost is taken from each
            ' group. Example: despatches costing 150 and 50 give 200, however many rows each has.
            Dim qrCustomerDespatches = dtCustomerTotal.AsEnumerable.GroupBy(Function(dr) dr("DespatchRef"))
            For Each despatch As IGrouping(Of Object, DataRow) In From grpdr In qrCustomerDespatches
                transportCostCustomer += despatch.FirstOrDefault.Item("TransportCost")
            Next
            Dim revenueTotal = (From dr In dtCustomerTotal Select NzDec(dr, "Revenue")).Sum
            Dim quantityTotal = (From dr In dtCustomerTotal Select NzDec(dr, "Quantity")).Sum

            Dim shedDoor As Decimal
            If quantityTotal = 0 Then
                shedDoor = 0
            Else
                shedDoor = (revenueTotal - transportCostCustomer) / quantityTotal
            End If

            Me.lblShedDoorTotal.Text = String.Format("{0:$0.00}", shedDoor)
            Me.lblTransportCost.Text = String.Format("{0:$0.00}", transportCostCustomer)
        Else
            ' In forex mode the totals table is hidden and a CustomerTotal subreport is built on
            ' each print from a copy of this customer's rows.
            tblCustomerTotal.Visible = False
            subReportCurrencyCustomerTotal.Visible = True

            Dim rpt As New SalesSummaryCurrencySummaryReport(Me.mSysArgs, SalesSummaryCurrencySummaryReport.ReportType.CustomerTotal)
            rpt.DataSource = dtCustomerTotal
            Me.subReportCurrencyCustomerTotal.ReportSource = rpt
        End If

    End Sub

    ''' <summary>
    ''' Merges rows sharing ProductId and DespatchRef into one row. Other columns, including
    ''' TransportCost, are copied from the group's first row, and Quantity and Revenue are summed.
    ''' Example: P1/D1 rows with quantities 5 and 3 become one row with 8. The Key fields make the
    ''' anonymous type compare by value, so equal pairs fall into the same group.
    ''' </summary>
    Public Sub GroupData()
        Dim despatchGroups = DirectCast(Me.DataSource, DataTable).AsEnumerable.GroupBy(Function(dr) New With {Key .ProductId = dr("ProductId"), Key .DespatchRef = dr("DespatchRef")})

        ' Clone copies only the schema, so the merged rows go into an empty table of the same
        ' shape.
        Dim dt As DataTable = DirectCast(Me.DataSource, DataTable).Clone

        For Each dr In despatchGroups
            Dim newDR As DataRow = dt.NewRow
            newDR.ItemArray = dr.ElementAtOrDefault(0).ItemArray.Clone
            newDR("Quantity") = dr.Sum(Function(grpdr) NzDec(grpdr, "Quantity"))
            newDR("Revenue") = dr.Sum(Function(grpdr) NzDec(grpdr, "Revenue"))
            dt.Rows.Add(newDR)
        Next

        Me.DataSource = dt

    End Sub

    ''' <summary>
    ''' The same "C" test as the despatch footer chooses between the credit and load captions.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim despatchRef = CStr(GetCurrentColumnValue("DespatchRef"))

        If despatchRef.Contains("C") Then
            Me.lblLoad.Text = "Credit"
        Else
            Me.lblLoad.Text = "Load"
        End If
    End Sub

    ''' <summary>
    ''' Filters on OrderNumber alone across the whole table, then applies the once-per-despatch
    ''' transport rule within that order.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        Dim orderNumber = CStr(GetCurrentColumnValue("OrderNumber"))

        Dim dt = CType(DataSource, DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim rowsForOrder = From row In dt Where NzStr(row, "OrderNumber") = orderNumber
        If rowsForOrder.Count = 0 Then
            Exit Sub
        End If

        Dim dtDespatchTotal = rowsForOrder.CopyToDataTable()

        Dim transportCostOrder As Decimal
        Dim qrOrderDespatches = dtDespatchTotal.AsEnumerable.GroupBy(Function(dr) dr("DespatchRef"))
        For Each despatch As IGrouping(Of Object, DataRow) In From grpdr In qrOrderDespatches
            transportCostOrder += despatch.FirstOrDefault.Item("TransportCost")
        Next
        Dim revenueTotal = (From dr In dtDespatchTotal Select NzDec(dr, "Revenue")).Sum
        Dim quantityTotal = (From dr In dtDespatchTotal Select NzDec(dr, "Quantity")).Sum

        Dim shedDoor As Decimal
        If quantityTotal = 0 Then
            shedDoor = 0
        Else
            shedDoor = (revenueTotal - transportCostOrder) / quantityTotal
        End If

        If Not _useForex Then
            Me.lblShedDoorOrder.Text = String.Format("{0:$0.00}", shedDoor)
            Me.lblTransportCostOrder.Text = String.Format("{0:$0.00}", transportCostOrder)
        Else
            Me.lblShedDoorOrder.Text = String.Format("{0:0.00}", shedDoor)
            Me.lblTransportCostOrder.Text = String.Format("{0:0.00}", transportCostOrder)
        End If

    End Sub

    ''' <summary>
    ''' Without forex, only rows with Revenue above zero feed the grand total, so other rows add
    ''' neither transport nor quantity.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        If Not _useForex Then
            Dim rowsForDespatch = From row In DirectCast(DataSource, DataTable) Where NzDec(row, "Revenue") > 0
            If rowsForDespatch.Count <= 0 Then
                Exit Sub
            End If

            Dim dtGrandTotal = rowsForDespatch.CopyToDataTable()

            Dim transportTotal As Decimal
            Dim despatchTotal = dtGrandTotal.AsEnumerable.GroupBy(Function(dr) dr("DespatchRef"))
            For Each despatch As IGrouping(Of Object, DataRow) In From grpdr In despatchTotal
                transportTotal += despatch.FirstOrDefault.Item("TransportCost")
            Next
            Dim revenueTotal = (From dr In dtGrandTotal Select NzDec(dr, "Revenue")).Sum
            Dim quantityTotal = (From dr In dtGrandTotal Select NzDec(dr, "Quantity")).Sum

            Dim shedDoor As Decimal
            If quantityTotal = 0 Then
                shedDoor = 0
            Else
                shedDoor = (revenueTotal - transportTotal) / quantityTotal
            End If

            Me.lblShedDoorGrandTotal.Text = String.Format("{0:$0.00}", shedDoor)
            Me.lblTransportGrandTotal.Text = String.Format("{0:$0.00}", transportTotal)
        Else
            tableGrandTotal.Visible = False
            subReportCurerncyGrandTotal.Visible = True

            Dim rpt As New SalesSummaryCurrencySummaryReport(Me.mSysArgs, SalesSummaryCurrencySummaryReport.ReportType.GrandTotal)
            ' The forex subreport receives the whole DataSource, not the revenue-filtered rows.
            rpt.DataSource = Me.DataSource
            Me.subReportCurerncyGrandTotal.ReportSource = rpt
        End If

    End Sub

    ''' <summary>
    ''' The currency code caption and value are shown only in forex mode.
    ''' </summary>
    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
        Me.lblCurerncyCode.Visible = _useForex
        Me.txtCurrencyCode.Visible = _useForex
    End Sub

    ''' <summary>
    ''' Shared by three labels. The label text is converted to Decimal and reformatted as "n2" in
    ''' forex mode or as "c2" (current-culture currency) otherwise. If the text is not numeric, the
    ''' conversion throws and the label keeps its original text.
    ''' </summary>
    Private Sub lblRowPrice_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblRowPrice.BeforePrint, lblRowRevenue.BeforePrint, lblLoadTransport.BeforePrint
        Try
            Dim lbl = DirectCast(sender, XRLabel)
            Dim value As Decimal = lbl.Text
            If _useForex Then
                lbl.Text = String.Format("{0:n2}", value)
            Else
                lbl.Text = String.Format("{0:c2}", value)
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub


    ''' <summary>
    ''' These labels show DevExpress summaries, so the summary's format string is set instead of the
    ''' text. Any failure leaves the existing format in place.
    ''' </summary>
    Private Sub lblRevenueLoadTotal_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblRevenueLoadTotal.BeforePrint, lblOrderRevenueTotal.BeforePrint
        Try
            Dim lbl = DirectCast(sender, XRLabel)
            If _useForex Then
                lbl.Summary.FormatString = "{0:0.00}"
            Else
                lbl.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#End Region

End Class
