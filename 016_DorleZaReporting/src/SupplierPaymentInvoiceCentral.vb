' Fills in a supplier payment invoice report as each invoice group prints. The invoice header
' handler reads registry settings and addresses, then splits the shared data table by
' PaymentInvoiceId and LineType. It passes LineType 0 rows to a payments subreport and LineType 1
' rows to a costs subreport, and can replace throughput cost lines with a breakdown by packrun.
' The gross it stores in _totalGross is read by CalculateTotal, so that call must come after the
' payments step. The footer handler later adds the invoice's additional note and a packaging
' charge summary taken from the same data.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core.RadExtensions

Public Class SupplierPaymentInvoiceCentral

    ''' <summary>
    ''' Passed to every business object, registry lookup and subreport this report creates.
    ''' </summary>
    Dim _sysArgs As ISystemArguments
    ''' <summary>
    ''' Sum of Total over the current invoice's LineType 0 rows, set in the header handler and read
    ''' by CalculateTotal as the gross before costs.
    ''' </summary>
    Dim _totalGross As Decimal

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal isDraft As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs

        If isDraft Then
            Call WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If

        ' Set once for the whole report from the registry, so every invoice group either shows or
        ' hides the product supplied section.
        ghProductSupplied.Visible = BusinessObjects.Registry.AppReg(sysArgs).ShowInwardsProductOnSupplierInvoice

    End Sub

    ''' <summary>
    ''' Holds rows for every invoice in the run, which is why each handler narrows it by the current
    ''' PaymentInvoiceId before use.
    ''' </summary>
    Private ReadOnly Property ReportDataSource As DataTable
        Get
            Return CType(DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Runs once per invoice group. Its steps follow a fixed order: the payment rows give
    ''' _totalGross and the packrun, the cost rows are then reshaped, and only after that are the
    ''' totals worked out.
    ''' </summary>
    Private Sub ghInvoiceHeader_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ghInvoiceHeader.BeforePrint

        Dim supplierAddress As New EntityAddress(_sysArgs)
        Dim entAddfilter As New EntityAddress.FilterArguments

        Dim appRegistry As RegistryWrappers.AppRegistryWraper = Registry.AppReg(_sysArgs)

        'Set organisation logo
        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, appRegistry.CompanyLogo)
        'Set organisation phone
        ReportHelper.SetLabelText(Me, lblPhone.Name, appRegistry.OrganisationPhone)
        'Set document name
        ReportHelper.SetLabelText(Me, lblDocName.Name, appRegistry.SupplierPaymentDOCName)
        'Set Gst No Label
        ReportHelper.SetLabelText(Me, lblGSTNo.Name, appRegistry.OrganisationGstNumber)

        ' Copied out before appRegistry is released, because it is needed again for the cost rows
        ' and the totals.
        Dim applyGstToEntireInvoice = appRegistry.ApplyGstToEntireInvoice

        appRegistry = Nothing

        SetBuyerAddress()

        Try

            ' Looks up the supplier's address of the configured type. Any failure, including no
            ' matching record, goes to the Catch, which blanks all four supplier address labels.
            entAddfilter.EntityAddressTypeId("=") = Registry.AppReg(_sysArgs).PaymentInvoiceAddressTypeId
            entAddfilter.EntityId("=") = CInt(Me.GetCurrentColumnValue("EntityId"))

            If supplierAddress.OpenRecordByFilterArguments(entAddfilter).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception
            End If

            ' Only the first four lines are shown. Missing lines get empty text, so labels filled
            ' for an earlier invoice are cleared.
            Dim addressLines As String() = supplierAddress.UniqueDescription.Split(ControlChars.CrLf)
            For addressLineIndex = 0 To 3
                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", addressLineIndex), If(addressLineIndex < addressLines.Count, addressLines(addressLineIndex), ""))
            Next


        Catch ex As Exception
            For addressLineIndex = 0 To 3
                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", addressLineIndex), "")
            Next
        End Try

        Dim dv As New System.Data.DataView(ReportDataSource)


        Dim filter As String
        filter = String.Format("PaymentInvoiceId = {0}", Me.GetCurrentColumnValue("PaymentInvoiceId"))

        Dim packrunId As Integer = 0
        'get packrun Id
        dv.RowFilter = String.Format("{0} AND LineType = 0", filter)
        If dv.ToTable().Rows.Count > 0 Then
            packrunId = NzInt(dv.ToTable().Rows(0), "PackrunId")
        End If


        Dim showPaymentMethodBreakdown As Boolean = False
        ' The view still has the LineType 0 filter on it, so this counts distinct payment methods
        ' among this invoice's payment lines; for example, two methods switch the breakdown on.
        If (From dr In dv.ToTable() Select NzStr(dr, "PaymentMethodDescription")).Distinct().Count() > 1 Then
            showPaymentMethodBreakdown = True
        End If

        Dim ps As New PaymentInvoicePaymentsSubReport(_sysArgs, CInt(Me.GetCurrentColumnValue("PaymentPoolId")))
        ps.UseAlternativeInvoice = True
        ps.InvoiceByProduct = CBool(Me.GetCurrentColumnValue("InvoiceByProduct"))
        ps.ShowWeights = False
        ps.ShowPaymentMethodBreakdown = showPaymentMethodBreakdown
        ps.UseThreeDpRate = True
        ps.RoundQuantity = True
        ps.DataSource = dv.ToTable()
        xrsubPayments.ReportSource = ps

        'Used for SubTotal Calculation
        _totalGross = (From dr In dv.ToTable Select NzDec(dr, "Total")).Sum()

        ' Cost lines are LineType 1 rows with a positive Total. ToTable returns a copy, so the row
        ' edits below never touch the report data source.
        dv.RowFilter = String.Format("{0} AND LineType = 1 AND Total > 0", filter) 'Added > select
        Dim costData = dv.ToTable


        If dv.Count > 0 Then

            AddThroughputCostBreakdown(costData, packrunId)

            ' When GST is charged on the whole invoice, each cost loses its own GST: TotalIncGst
            ' becomes Total, so the costs subreport shows net amounts and the single GST figure
            ' comes from CalculateTotal.
            If applyGstToEntireInvoice Then
                For Each dr As DataRow In costData.Rows
                    dr("GSTApplicable") = False
                    dr("TotalIncGst") = NzDec(dr, "Total")
                Next
            End If

            ghCosts.Visible = True

            Dim ss As New PaymentInvoiceCostsSubReport(_sysArgs)
            ss.PackrunId = packrunId
            ss.DataSource = costData
            xrsubCosts.ReportSource = ss

        Else

            ghCosts.Visible = False

        End If


        ' Also runs when there are no cost lines; costData is then an empty table and dsum is 0.
        CalculateTotal(costData, applyGstToEntireInvoice)

        xrsubProductSupplied.ReportSource = Nothing

        ' Only external suppliers get the inwards bin list, filtered by SupplierId and a receipted
        ' date range from StartDate to EndDate. Otherwise the subreport stays cleared from the
        ' line above.
        If CBool(GetCurrentColumnValue("ExternalSupplier")) Then
            Dim binReport = New InwardsBinSubReport(_sysArgs)

            dv = New System.Data.DataView(ReportDataSource)
            Dim dt = dv.ToTable

            Dim args As New vw_InwardsBinsforInvoice.FilterArguments
            args.SupplierId("=") = CInt(GetCurrentColumnValue("SupplierId"))
            args.ReceiptedDateRangeSet(CDate(GetCurrentColumnValue("StartDate")), CDate(GetCurrentColumnValue("EndDate")))


            Dim collection = New vw_InwardsBinsforInvoice(_sysArgs)
            dt = collection.ListAsDataTable(args)

            binReport.DataSource = dt

            xrsubProductSupplied.ReportSource = binReport

        End If


    End Sub

    ''' <summary>
    ''' Builds the totals table from _totalGross and the cost rows. Without whole-invoice GST, the
    ''' subtotal and GST rows are removed and the total is gross minus costs including GST: 1000 -
    ''' 230 = 770. With it, GST is charged on gross minus net costs at the invoice date's rate:
    ''' (1000 - 200) × 15/100 = 120, giving a subtotal of 800 and a total of 920.
    ''' </summary>
    Private Sub CalculateTotal(costData As DataTable, applyGstToEntireInvoice As Boolean)
        Dim totalGst As Decimal = 0
        Dim dsum As Decimal
        dsum = (From dr In costData Select NzDec(dr, "Total")).Sum()

        If Not applyGstToEntireInvoice Then
            'InvoiceTotal = GrossTotal + Gst .. GST calculated at the bottom of the invoice
            tblTotals.Rows.Remove(tblRowGstTotal)
            tblTotals.Rows.Remove(tblRowSubTotal)
            tblTotals.HeightF = 20
            'don't take off GST per line.
            lblTotalValue.Text = String.Format("{0:c2}", _totalGross - (From dr In costData Select NzDec(dr, "TotalIncGst")).Sum())
        Else
            'InvoiceTotal = GrossTotal + Gst .. GST calculated at the bottom of the invoice
            totalGst = (_totalGross - dsum) * (GSTRate.GetGSTRate(CDate(GetCurrentColumnValue("InvoiceDate")),
                                                                  _sysArgs) / 100)
            lblSubTotal.Text = String.Format("{0:c2}", _totalGross - dsum)
            lblTotalGst.Text = String.Format("{0:c2}", totalGst)
            lblTotalValue.Text = String.Format("{0:c2}", _totalGross - dsum + totalGst)
        End If

        ' The table is hidden only when there are no costs and no whole-invoice GST, because the
        ' total would then just repeat the gross.
        If costData.Rows.Count = 0 AndAlso Not applyGstToEntireInvoice Then
            tblTotals.Visible = False
        Else
            tblTotals.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clears the packaging subreport first, so an invoice without packaging charges never shows
    ''' the previous invoice's summary.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint

        Try
            Call SetAdditionalNote()

            packagingChargesSubReport.ReportSource = Nothing

            ' Takes cost lines across all invoices. They are narrowed to the current invoice only
            ' after being matched to packaging cost types.
            Dim dv As New System.Data.DataView(ReportDataSource) With {.RowFilter = "LineType = 1 AND Total > 0"}

            Dim dtCosts As DataTable = dv.ToTable()
            Dim dtPackagingCharges = dtCosts.Clone()

            'lets get all the packaging charges
            Dim args As New CostType.FilterArguments
            Dim allCostTypes = (New CostType(_sysArgs)).ListAsCostTypes()
            ' If no cost type is marked as a packing charge, the handler exits with the subreport
            ' left cleared.
            Dim packagingChargeCostTypes As IEnumerable(Of CostType) = allCostTypes.Where(Function(ct) ct.IsPackingCharge)

            If packagingChargeCostTypes Is Nothing OrElse packagingChargeCostTypes.Count = 0 Then
                Exit Sub
            End If

            'for each costtype
            For Each pct As CostType In packagingChargeCostTypes
                ' Rows are matched by CostTypeCode, and Merge gathers the matches for every
                ' packaging cost type into one table.
                Dim costRows = From row In dtCosts Where NzStr(row, "CostTypeCode") = pct.CostTypeCode

                If Not costRows Is Nothing AndAlso costRows.Count > 0 Then
                    Dim t = costRows.CopyToDataTable()
                    dtPackagingCharges.Merge(t)
                End If

            Next

            ' CopyToDataTable throws when no rows match. The empty Catch absorbs that, leaving the
            ' subreport cleared for invoices with no packaging charges.
            dtPackagingCharges = (From dr In dtPackagingCharges Where dr("PaymentInvoiceId") = Me.GetCurrentColumnValue("PaymentInvoiceId")).CopyToDataTable()

            If dtPackagingCharges.Rows.Count > 0 Then

                Dim packagingChargesSummaryReport As New PaymentInvoicePackagingChargesSummary
                packagingChargesSummaryReport.DataSource = dtPackagingCharges
                packagingChargesSummaryReport.DataAdapter = Nothing
                packagingChargesSummaryReport.DataMember = Nothing
                packagingChargesSummaryReport.RoundKgs = True

                packagingChargesSubReport.ReportSource = packagingChargesSummaryReport

            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Shows the invoice's additional note. If the invoice can't be opened or anything else fails,
    ''' the note box is set to empty text.
    ''' </summary>
    Private Sub SetAdditionalNote()
        Dim invoice As PaymentInvoice
        Dim additionalNotes As String
        Dim paymentInvoiceId As Integer
        Try

            paymentInvoiceId = CInt(Me.GetCurrentColumnValue("PaymentInvoiceId"))
            invoice = New PaymentInvoice(_sysArgs)

            If invoice.OpenRecord(paymentInvoiceId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception
            End If

            'open the payment invoice and set the additional note text
            additionalNotes = invoice.AdditionalNote
            txtAdditionalNote.Text = additionalNotes

            invoice = Nothing

        Catch ex As Exception
            txtAdditionalNote.Text = ""
        End Try
    End Sub

    Private Sub SetBuyerAddress()
        Try
            Dim orgAddress As String = Registry.AppReg(_sysArgs).PaymentInvoiceAddressText
            Dim buyerAddressLines As String() = orgAddress.Split(ControlChars.CrLf)
            ' Fills at most five labels, indexes 0 to 4, and drops any further lines. Unlike the
            ' supplier address, labels with no matching line are left as they are, and any failure
            ' is ignored.
            For addressLineIndex = 0 To Math.Min(buyerAddressLines.Count - 1, 4)
                ReportHelper.SetLabelText(Me, String.Format("lblBuyerAddress{0}", addressLineIndex), buyerAddressLines(addressLineIndex))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces throughput cost rows in costData with one row per throughput type and rate for the
    ''' packrun. It does nothing unless the alternative payment invoice setting is on and packrunId
    ''' is positive.
    ''' </summary>
    Private Sub AddThroughputCostBreakdown(costData As DataTable, packrunId As Integer)

        If Not Registry.AppReg(_sysArgs).UseAlternativePaymentInvoice Then
            Exit Sub
        End If

        If packrunId <= 0 Then
            Exit Sub
        End If

        Dim applyCostGst = False
        Dim invoiceGstRate As Decimal = GSTRate.GetGSTRate(CDate(GetCurrentColumnValue("InvoiceDate")), _sysArgs)

        'we need to do this throughpute cost first, itll be messy.. UGH
        'remove out throughput cost
        For idx = costData.Rows.Count - 1 To 0 Step -1
            ' The loop walks backwards so that RemoveAt doesn't shift rows it hasn't visited yet.
            ' applyCostGst ends up with the GSTApplicable value of the lowest-index throughput
            ' row. If there is no throughput row, it stays False and the GST rate becomes 0.
            If NzInt(costData.Rows(idx), "CostTypeId") = CostType.CostTypeIndex.Throughput Then
                applyCostGst = CBool(costData.Rows(idx)("GSTApplicable"))
                costData.Rows.RemoveAt(idx)
            End If
        Next
        If Not applyCostGst Then
            invoiceGstRate = 0
        End If

        Dim tTable = Me.GetThroughputData(packrunId)

        'loop through and add the cost..
        For Each grp In tTable.AsEnumerable.GroupBy(Function(g) New With {Key .type = g("ThroughputTypeDescription"), Key .rate = NzDec(g, "Rate")})

            ' Each group of throughput rows that share a description and a rate becomes one cost
            ' row. The first row of the group supplies the unit of measure.
            Dim drRef = grp.First
            Dim dr As DataRow
            dr = costData.NewRow()
            dr("InvoiceNumber") = Me.GetCurrentColumnValue("InvoiceNumber")

            dr("Quantity") = grp.Sum(Function(r) NzDec(r, "Quantity"))
            dr("Rate") = grp.Key.rate

            ' Example: a summed quantity of 1200 at a rate of 0.25 gives a Total of 300. At a 15%
            ' rate the GST is 45 and TotalIncGst is 345.
            dr("Total") = NzDec(dr, "Quantity") * NzDec(dr, "Rate")
            dr("GST") = dr("Total") * (invoiceGstRate / 100)
            dr("TotalIncGst") = dr("Total") + dr("GST")
            dr("ShowCostDetailOnInvoice") = True

            Dim uOm As String = drRef("UnitOfMeasureCode")
            Dim quantityText As String = String.Format("{0:n2}", dr("Quantity"))

            ' Unit-counted quantities are labelled "Units" and shown without decimals. Other
            ' quantities keep their unit code and two decimals.
            If NzInt(drRef, "UnitOfMeasureId") = UnitOfMeasure.UnitOfMeasureIndex.Unit Then
                uOm = "Units"
                quantityText = String.Format("{0:n0}", dr("Quantity"))
            End If

            ' Produces text such as "Type - 1,200 Units @ 0.25" for the costs subreport.
            dr("CostTypeDescription") = String.Format("{0} - {1} {2} @ {3}", grp.Key.type, quantityText, uOm, dr("Rate"))

            costData.Rows.Add(dr)
        Next

    End Sub

    ''' <summary>
    ''' Lists the throughput rows recorded for the packrun. AddThroughputCostBreakdown groups them
    ''' into cost lines.
    ''' </summary>
    Private Function GetThroughputData(packrunId As Integer) As DataTable
        Dim args As New vw_PackrunInvoiceThroughputTippedPallet.FilterArguments
        Dim collection As vw_PackrunInvoiceThroughputTippedPallet

        args.PackrunId("=") = packrunId
        collection = New vw_PackrunInvoiceThroughputTippedPallet(_sysArgs)
        Return collection.ListAsDataTable(args)
    End Function

End Class
