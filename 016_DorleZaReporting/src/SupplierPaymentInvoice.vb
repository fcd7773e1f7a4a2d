' Builds a printed supplier payment invoice from a DataTable that holds payment and cost lines for
' many invoices. The constructor can stamp a draft watermark and decides whether the
' products-supplied group shows. On each invoice header print, the header fills in organisation
' and supplier details. It then filters the shared data source by the current PaymentInvoiceId
' into payment lines and cost lines and hands each set to a subreport. It stores the payment gross
' in _totalGross before CalculateTotal reads it, so that order must hold.
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports DorleZa.ApplicationLogic
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers


Public Class SupplierPaymentInvoice
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Recomputed for each invoice in the header BeforePrint handler and consumed by CalculateTotal
    ''' in the same pass.
    ''' </summary>
    Private _totalGross As Decimal

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal isDraft As Boolean)
        InitializeComponent()
        _sysArgs = sysArgs
        If isDraft Then
            WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If

        ghProductSupplied.Visible = Registry.AppReg(sysArgs).ShowInwardsProductOnSupplierInvoice
    End Sub

    ''' <summary>
    ''' Assumes the report was bound to a DataTable; any other source makes the CType conversion
    ''' throw.
    ''' </summary>
    Private ReadOnly Property ReportDataSource() As DataTable
        Get
            Return CType(Me.DataSource, DataTable)
        End Get
    End Property

    Private Sub ghInvoiceHeader_BeforePrint(ByVal sender As Object, _
                ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ghInvoiceHeader.BeforePrint

        Dim localSupplier As EntityAddress = New EntityAddress(_sysArgs)
        Dim localSupplierArgs As New EntityAddress.FilterArguments
        Dim applyGstToEntireInvoice As Boolean = False

        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)


        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, appReg.CompanyLogo)

        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, appReg.OrganisationName)
        ReportHelper.SetLabelText(Me, lblAddress1.Name, appReg.OrganisationAddressOne)
        ReportHelper.SetLabelText(Me, lblAddress2.Name, appReg.OrganisationAddressTwo)
        ReportHelper.SetLabelText(Me, lblAddress3.Name, appReg.OrganisationAddressThree)
        ReportHelper.SetLabelText(Me, lblEmail.Name, appReg.OrganisationEmail)
        ReportHelper.SetLabelText(Me, lblPhone.Name, appReg.OrganisationPhone)
        ReportHelper.SetLabelText(Me, lblFax.Name, appReg.OrganisationFax)
        ReportHelper.SetLabelText(Me, lblDocName.Name, appReg.SupplierPaymentDOCName)

        If appReg.ShowGSTONSupplierInvoice Then
            ' When the flag is off the GST label is not set here and keeps whatever text it
            ' already has.
            ReportHelper.SetLabelText(Me, lblGSTNo.Name, "Buyer Gst: " + appReg.OrganisationGstNumber)
        End If


        ' The flag is copied out before the local reference is dropped, because the cost and
        ' totals logic below still needs it.
        applyGstToEntireInvoice = appReg.ApplyGstToEntireInvoice
        appReg = Nothing


        'Show the supplier details.
        Try
            localSupplierArgs.EntityAddressTypeId("=") = Registry.AppReg(_sysArgs).PaymentInvoiceAddressTypeId
            localSupplierArgs.EntityId("=") = Me.GetCurrentColumnValue("EntityId")

            ' A non-success result, like any other error in this block, lands in the Catch, which
            ' blanks all four supplier address labels.
            If localSupplier.OpenRecordByFilterArguments(localSupplierArgs).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception()
            End If

            ' Labels 0 to 3 take the address lines in order: a three-line address leaves label 3
            ' empty, and lines after the fourth are not shown.
            Dim Addressparts() = localSupplier.UniqueDescription.Split(New String() {vbCrLf}, StringSplitOptions.None)

            For i = 0 To 3
                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", i), If(i < Addressparts.Count, Addressparts(i), ""))
            Next
        Catch ex As Exception
            For i = 0 To 3
                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", i), "")
            Next
        End Try

        Dim showDif As Boolean = False

        'Determine if the payment methods should be grouped.
        Dim ustingDataView As DataView = New DataView(Me.ReportDataSource)
        Dim localFilterString = String.Format("PaymentInvoiceId = {0}", Me.GetCurrentColumnValue("PaymentInvoiceId"))
        ' LineType 0 rows are the payment lines of the current invoice only.
        ustingDataView.RowFilter = String.Format("{0} AND LineType = 0", localFilterString)

        showDif = False
        ' A breakdown by payment method is shown only when the payment lines use more than one
        ' distinct description, for example Cash and Cheque.
        If ustingDataView.ToTable().AsEnumerable().
            Select(Function(x) x.NzStr("PaymentMethodDescription")).Distinct().Count > 1 Then
            showDif = True
        End If

        'Show a tally of the units paid.
        Dim paymentsReport As New PaymentInvoicePaymentsSubReport(_sysArgs, CType(Me.GetCurrentColumnValue("PaymentPoolId"), Integer))
        paymentsReport.InvoiceByProduct = Me.GetCurrentColumnValue("InvoiceByProduct")
        paymentsReport.ShowWeights = False
        paymentsReport.ShowPaymentMethodBreakdown = showDif
        paymentsReport.DataSource = ustingDataView.ToTable
        xrsubPayments.ReportSource = paymentsReport

        ' Gross is the plain sum of Total over the payment lines.
        _totalGross = ustingDataView.ToTable.AsEnumerable().Sum(Function(x) x.NzDec("Total"))


        'Show the costs
        ustingDataView.RowFilter = String.Format("{0} AND LineType = 1 AND Total > 0", localFilterString)

        ' ToTable yields a separate table, so the GST edits below change only this copy and not
        ' the report's data source.
        Dim costData As DataTable = ustingDataView.ToTable()
        If ustingDataView.Count > 0 Then

            ' With GST applied to the whole invoice, costs are treated as GST-exclusive so that
            ' GST is charged once on the net in CalculateTotal.
            If applyGstToEntireInvoice Then
                For Each dr As DataRow In costData.Rows
                    dr("GSTApplicable") = False
                    dr("TotalIncGst") = dr.NZDec("Total")
                Next
            End If

            ghCosts.Visible = True
            Dim feesReport As New PaymentInvoiceCostsSubReport(_sysArgs)
            feesReport.DataSource = costData
            xrsubCosts.ReportSource = feesReport
        Else
            ghCosts.Visible = False
        End If

        ' Runs even without costs; an empty table sums to zero.
        CalculateTotal(costData, applyGstToEntireInvoice)

        ' Cleared first so a previous invoice's product subreport does not carry over to a
        ' non-external supplier.
        xrsubProductSupplied.ReportSource = Nothing

        If CBool(Me.GetCurrentColumnValue("ExternalSupplier")) Then
            Dim productReport As New InwardsBinSubReport(_sysArgs)
            ustingDataView = New DataView(Me.ReportDataSource)
            Dim InwardsData As DataTable = ustingDataView.ToTable()
            Dim productsReportArgs As New BusinessObjects.vw_InwardsBinsforInvoice.FilterArguments
            productsReportArgs.SupplierId("=") = Me.GetCurrentColumnValue("SupplierId")
            ' Limits inwards bins to this supplier and to receipts between the current row's
            ' StartDate and EndDate.
            productsReportArgs.ReceiptedDateRangeSet(CDate(Me.GetCurrentColumnValue("StartDate")), CDate(Me.GetCurrentColumnValue("EndDate")))
            InwardsData = (New BusinessObjects.vw_InwardsBinsforInvoice(_sysArgs, Nothing)).ListAsDataTable(productsReportArgs)
            productReport.DataSource = InwardsData
            xrsubProductSupplied.ReportSource = productReport
        End If

    End Sub

    Private Sub CalculateTotal(ByVal costData As DataTable, ByVal applyGstToEntireInvoice As Boolean)
        Dim totalGst As Decimal
        totalGst = 0

        Dim totalCosts As Decimal = costData.AsEnumerable().Sum(Function(x) x.NzDec("Total"))

        If applyGstToEntireInvoice = False Then

            ' Without whole-invoice GST only the total row remains, so the table shrinks to one
            ' row's height. Example: gross 1000 less costs with TotalIncGst 115 gives 885.00.
            tblTotals.Rows.Remove(tblRowGstTotal)
            tblTotals.Rows.Remove(tblRowSubTotal)

            tblTotals.HeightF = 20
            lblTotalValue.Text = String.Format("{0:c2}", _totalGross - (costData.AsEnumerable.Sum(Function(x) x.NzDec("TotalIncGst"))))

        Else

            ' The rate is divided by 100 as a percentage. Example: gross 1000, costs 100, rate 15
            ' gives GST 135, subtotal 900 and total 1035.
            totalGst = (_totalGross - totalCosts) * (GstRate.GetGSTRate(CDate(Me.GetCurrentColumnValue("InvoiceDate")), _sysArgs) / 100)

            lblSubTotal.Text = String.Format("{0:c2}", _totalGross - totalCosts)
            lblTotalGst.Text = String.Format("{0:c2}", totalGst)
            lblTotalValue.Text = String.Format("{0:c2}", ((_totalGross - totalCosts) + totalGst))

        End If


        ' The totals table is hidden only when there are no cost rows and whole-invoice GST is
        ' off.
        If costData.Rows.Count = 0 AndAlso applyGstToEntireInvoice = False Then

            tblTotals.Visible = False

        Else

            tblTotals.Visible = True

        End If

    End Sub

    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

    End Sub

    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

    End Sub
End Class
