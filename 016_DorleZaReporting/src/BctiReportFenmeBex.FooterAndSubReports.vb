' Fills the footer of the payment invoice report and attaches its two sub-reports.
' LoadReportFooterDetail totals the sales from ReportData and takes the costs from
' LoadInvoiceCostData. It writes the formatted figures into the footer text boxes, then builds the
' cost-type and average-size sub-reports. Everything reads the shared _paymentInvoice and _sysArgs
' fields, which must be set before it runs. A separate BeforePrint handler sizes the top logo for
' each row or hides it.
#Region " Imports "

Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports Torvovia.Core.RadExtensions
Imports System.Linq
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

#End Region

Partial Public Class BctiReportFenmeBex
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Properties "

#End Region

#Region " Private Functions "

    Private Sub LoadReportFooterDetail()
        ' The rate comes back as a percentage and is turned into a fraction, so 10 becomes 0.1.
        Dim taxRate As Decimal = GSTRate.GetGSTRate(_paymentInvoice.InvoiceDate, _sysArgs) / 100

        ' The sales base is the TotalGross column summed over every report row.
        Dim totalNetBase As Decimal = ReportData.AsEnumerable.Sum(Function(row) row.NzDec("TotalGross"))
        Dim saleGst As Decimal = totalNetBase * taxRate
        Dim invoiceTotalGross, invoiceTotalCost, invoiceTotalGst, invoiceCostTotal As Decimal

        ' When the GST switch is on and the supplier is not GST applicable, the sale GST shows as
        ' zero and the gross total leaves it out. In every other case the GST is added in.
        If Registry.AppReg(_sysArgs).EnableGSTApplicable AndAlso _paymentInvoice.Supplier.Entity.GstApplicable = False Then
            txtSaleGst.Text = "$0.00"
            invoiceTotalGross = totalNetBase
        Else
            txtSaleGst.Text = String.Format("{0:c2}", saleGst)
            invoiceTotalGross = totalNetBase + saleGst
        End If

        ' The two ByRef totals are still zero here. LoadInvoiceCostData adds into them and returns
        ' their sum.
        invoiceCostTotal = LoadInvoiceCostData(invoiceTotalCost, invoiceTotalGst, taxRate)

        txtSaleNetTotal.Text = String.Format("{0:c2}", invoiceTotalGross)
        txtCostGst.Text = String.Format("{0:c2}", invoiceTotalGst)
        txtCostNetTotal.Text = String.Format("{0:c2}", invoiceCostTotal)
        ' The net figure is sale gross minus costs including GST. For example, sales of 1000 at
        ' 0.1 give 1100, and costs of 110 leave 990.
        txtInvoiceNetTotal.Text = String.Format("{0:c2}", invoiceTotalGross - invoiceCostTotal)
        txtNotes.Text = _paymentInvoice.PaymentPool.PaymentRun.Comment

        LoadCostTypeSubReport()
        LoadAverageSizeReport()
    End Sub

    Private Function LoadInvoiceCostData(ByRef totalCost As Decimal, ByRef costGst As Decimal, rate As Decimal) As Decimal
        Dim filterArg As New vw_PaymentInvoiceCosts.FilterArguments
        filterArg.PaymentInvoiceId("=") = CInt(_paymentInvoice.ID)

        Dim dt As DataTable = New vw_PaymentInvoiceCosts(_sysArgs, Nothing).ListAsDataTable(filterArg)
        ' Each row adds its Total to totalCost, and adds Total times rate to costGst when
        ' GstApplicable is set. A GST-applicable row of 100 at 0.1 adds 100 and 10.
        For Each row As Object In dt.Rows
            ' Rows with cost type -2 are skipped only when the despatch freight setting is on.
            If Registry.AppReg(_sysArgs).UseDespatchFreightCostsForPayments AndAlso CInt(row("CostTypeId")) = -2 Then
                Continue For 'Don't include Freight costs in this total costs
            End If
            If CBool(row("GstApplicable")) Then
                costGst += CDec(row("Total")) * rate
                totalCost += CDec(row("Total"))
            Else
                totalCost += CDec(row("Total"))
            End If
        Next
        ' The return value already includes GST, while totalCost stays without it.
        Return totalCost + costGst
    End Function

    Private Sub LoadAverageSizeReport()
        ' Any failure is swallowed, so the report still prints without this sub-report.
        Try
            Dim subReport As New BctiAverageSizeReport
            subReport.DataSource = Me.ReportData
            subReport.DataMember = ""
            subReport.DataAdapter = Nothing
            subAverageSize.ReportSource = subReport
        Catch ex As Exception
            'Do Nothing.
        End Try
    End Sub

    Private Sub LoadCostTypeSubReport()
        Try
            Dim extraCosts As New DataTable()
            With extraCosts.Columns
                .Add("CostType", GetType(String))
                .Add("Quantity", GetType(Decimal))
            End With

            ' Lines are grouped by cost type and give one row per group. Groups with cost type -1
            ' are split again by SundryCostTypeId, and each sub-group is labelled with its sundry
            ' description. The first line of each group supplies the description.
            For Each costLineGroup In _paymentInvoice.PaymentInvoiceCostLines.GroupBy(Function(cl) cl.CostTypeId)
                If costLineGroup.Key = -1 Then
                    For Each extraId In costLineGroup.GroupBy(Function(cl) cl.SundryCostTypeId)
                        Dim newRow As DataRow = extraCosts.NewRow
                        newRow("CostType") = extraId(0).SundryCostType.SundryCostTypeDescription
                        newRow("Quantity") = extraId.Sum(Function(cl) cl.Total)
                        extraCosts.Rows.Add(newRow)
                    Next
                Else
                    'Don't display freight amounts in this field
                    If Registry.AppReg(_sysArgs).UseDespatchFreightCostsForPayments AndAlso costLineGroup(0).CostTypeId = -2 Then Continue For

                    Dim newRow As DataRow = extraCosts.NewRow
                    newRow("CostType") = costLineGroup(0).CostType.CostTypeDescription
                    newRow("Quantity") = costLineGroup.Sum(Function(cl) cl.Total)
                    extraCosts.Rows.Add(newRow)
                End If
            Next

            ' With no rows, subCostTypes keeps no report source.
            If extraCosts.Rows.Count = 0 Then Exit Sub

            Dim subReport As New BctiCostSubReport()
            subReport.DataSource = extraCosts
            subReport.DataMember = ""
            subReport.DataAdapter = Nothing
            subCostTypes.ReportSource = subReport
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Private Sub pbLogoTop_BeforePrint(sender As Object, e As PrintEventArgs) Handles pbLogoTop.BeforePrint
        Dim paymentPool As New PaymentPool(_sysArgs)
        ' The payment pool is opened from the current row's PaymentPoolId, so the check runs again
        ' for each row printed.
        paymentPool.OpenRecord(Me.GetCurrentColumnValue("PaymentPoolId"))

        Dim coverPath = paymentPool.PaymentRun.BctiCoverLetterPath

        ' The logo prints only if an image exists, a cover letter path is set and the cover page
        ' setting is on. Otherwise printing of the logo is cancelled.
        If pbLogo.Image IsNot Nothing AndAlso Not String.IsNullOrEmpty(coverPath) AndAlso Registry.AppReg(_sysArgs).EnableBCTICoverPage Then
            'Calculate ratio
            Dim scaleRatio As Decimal = 1
            ' The longer side is scaled down to 168 and the aspect ratio is kept. A 336 by 200
            ' image gives a ratio of 0.5 and a size of 168 by 100. Smaller images keep their own
            ' size.
            If pbLogo.Image.Height > pbLogo.Image.Width Then
                If pbLogo.Image.Height > 168 Then
                    scaleRatio = 168 / pbLogo.Image.Height
                End If
            Else
                If pbLogo.Image.Width > 168 Then
                    scaleRatio = 168 / pbLogo.Image.Width
                End If
            End If
            pbLogoTop.HeightF = pbLogo.Image.Height * scaleRatio
            pbLogoTop.WidthF = pbLogo.Image.Width * scaleRatio
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

End Class
