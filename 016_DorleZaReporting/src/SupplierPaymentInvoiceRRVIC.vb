' Builds a supplier payment invoice report in which the invoice header handler does most of the
' work, filtering the report's own DataTable to one invoice and loading the related inwards bins
' and throughput rows. That handler stores its results in fields: gross total, bins tipped,
' inwards table and cost table. The product-supplied and costs subreports and the closing group
' footer then read those fields from their own BeforePrint handlers. They therefore depend on the
' header for the same invoice having printed first.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SupplierPaymentInvoiceRRVIC

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Gross total, bins tipped and the two tables below are set by ghInvoiceHeader_BeforePrint and
    ''' read later by the subreport and footer handlers.
    ''' </summary>
    Private _totalGross As Decimal
    Private _binsTipped As Integer
    Private _costTotal As Decimal
    Private _inwardsDt As DataTable
    Private _costsDt As DataTable
    Private _applyGstToEntireInvoice As Boolean

    ''' <summary>
    ''' A draft gets a watermark, and the product-supplied group header is shown only when the
    ''' application registry setting asks for it.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, isDraft As Boolean)
        Me.InitializeComponent()

        _sysArgs = sysArgs

        If isDraft Then
            WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If

        Me.ghProductSupplied.Visible = BusinessObjects.Registry.AppReg(sysArgs).ShowInwardsProductOnSupplierInvoice
    End Sub

    ''' <summary>
    ''' Property to access the underlying data source used to populate the report.
    ''' </summary>
    Private ReadOnly Property ReportDataSource As DataTable
        Get
            Return CType(MyBase.DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Runs once per invoice group: it fills the header labels, binds the payments subreport and
    ''' builds the cost table that later handlers print and total.
    ''' </summary>
    Private Sub ghInvoiceHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ghInvoiceHeader.BeforePrint

        Dim buyerDetails = New EntityAddress(_sysArgs)
        Dim optBuyer As New EntityAddress.FilterArguments

        Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, Me.XrPictureBox1.Name, appReg.CompanyLogo)
        ReportHelper.SetLabelText(Me, Me.lblPhone.Name, appReg.OrganisationPhone)
        ReportHelper.SetLabelText(Me, Me.lblDocName.Name, appReg.SupplierPaymentDOCName)
        ReportHelper.SetLabelText(Me, lblGSTNo.Name, appReg.OrganisationGstNumber)

        ' Kept in a field so that the cost rows below can have their GST removed when the
        ' whole-invoice GST option is on.
        _applyGstToEntireInvoice = appReg.ApplyGstToEntireInvoice
        appReg = Nothing

        Me.SetBuyerAddress()

        Try
            ' A PackrunId of -1 blanks both packrun labels; any other value shows the packrun
            ' code.
            If CInt(Me.GetCurrentColumnValue("PackrunId")) <> -1 Then
                lblPackrun.Text = "Packrun:"
                lblPackrunVal.Text = Me.GetCurrentColumnValue("PackrunCode")
            Else
                lblPackrun.Text = ""
                lblPackrunVal.Text = ""
            End If

            optBuyer.EntityAddressTypeId("=") = BusinessObjects.Registry.AppReg(_sysArgs).PaymentInvoiceAddressTypeId
            optBuyer.EntityId("=") = CInt(Me.GetCurrentColumnValue("EntityId"))

            ' A failed lookup throws on purpose so that the Catch below blanks all four supplier
            ' address labels.
            If buyerDetails.OpenRecordByFilterArguments(optBuyer).Result <> IMethodResult.MethodResultStatus.Succesful Then
                Throw New Exception
            End If

            Dim addressItem() As String = buyerDetails.UniqueDescription.Split(New String() {ControlChars.CrLf}, StringSplitOptions.None)

            ' At most four address lines, indexes 0 to 3, are written; a description with fewer
            ' lines fills only that many labels.
            For rowIndex = 0 To Math.Min(addressItem.Count - 1, 3)

                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", rowIndex), addressItem(rowIndex))
            Next
        Catch ex As Exception
            ' just ignore invalid addresses

            For rowIndex = 0 To 3
                ReportHelper.SetLabelText(Me, String.Format("lblSupplierAddress{0}", rowIndex), "")
            Next
        End Try

        Dim dv = New DataView(Me.ReportDataSource)
        Dim filterId = String.Format("PaymentInvoiceId = {0}", Me.GetCurrentColumnValue("PaymentInvoiceId"))

        Dim packrunId As Integer = 0
        ' LineType 0 rows are the payment lines; packrunId comes from the first of them and stays
        ' 0 when there are none, which later switches the lookups to filter by payment run.
        dv.RowFilter = String.Format("{0} AND LineType = 0", filterId)
        If dv.ToTable.Rows.Count > 0 Then
            packrunId = dv.ToTable.Rows(0).NzInt("PackrunId")
        End If

        ' Show Payment Method Breakdown (Cheque or Cash or DEF) only if we have more than one payment method
        Dim showPaymentMethodBreakdown As Boolean = False
        ' Counts distinct descriptions among the payment lines, so two rows paid by cheque and one
        ' by cash give 2 and turn the breakdown on.
        If dv.ToTable.AsEnumerable().Select(Function(x) x.NzStr("PaymentMethodDescription")).Distinct().Count > 1 Then
            showPaymentMethodBreakdown = True
        End If

        Dim payments As PaymentInvoicePaymentsSubReport = _
            New PaymentInvoicePaymentsSubReport(_sysArgs, CInt(Me.GetCurrentColumnValue("PaymentPoolId")))

        payments.UseAlternativeInvoice = True
        payments.InvoiceByProduct = CBool(Me.GetCurrentColumnValue("InvoiceByProduct"))
        payments.ShowPaymentMethodBreakdown = showPaymentMethodBreakdown
        payments.ShowWeights = True
        payments.UseThreeDpRate = True
        payments.DataSource = dv.ToTable
        Me.xrsubPayments.ReportSource = payments

        ' Gross is the sum of Total over this invoice's payment lines only.
        _totalGross = dv.ToTable.AsEnumerable.Sum(Function(x) x.NzDec("Total"))

        'get supplier 
        Dim supplierId As Integer = CInt(Me.GetCurrentColumnValue("SupplierId"))
        Dim paymentRunId As Integer = CInt(Me.GetCurrentColumnValue("PaymentRunID"))
        Dim varietyCode As String = Me.GetCurrentColumnValue("VarietyCode")

        Dim varietyRecord = New BusinessObjects.Variety(_sysArgs)
        Dim optVariety = New Variety.FilterArguments()

        optVariety.VarietyCode("=") = varietyCode
        ' The variety is looked up by code so that its ID can filter both the inwards bins and the
        ' throughput rows.
        varietyRecord.OpenRecordWithProperties(optVariety, Nothing)
        Dim varietyId As Integer = CInt(varietyRecord.ID)

        Dim optInwards = New vw_InwardsBinsForPriestBcti.FilterArguments
        With optInwards
            ' A positive packrun ID limits bins to that tipped packrun; otherwise they are limited
            ' to the payment run.
            If packrunId > 0 Then
                .TippedPackrunId("=") = packrunId
            Else
                .PaymentRunId("=") = paymentRunId
            End If
            .SupplierId("=") = supplierId
            .VarietyId("=") = varietyId
        End With

        _inwardsDt = New vw_InwardsBinsForPriestBcti(_sysArgs, Nothing).ListAsDataTable(optInwards)

        _binsTipped = _inwardsDt.AsEnumerable.Sum(Function(dr) dr.NzInt("Quantity"))

        ' LineType 1 rows with a positive Total are the cost lines; the costs group is hidden when
        ' there are none.
        dv.RowFilter = String.Format("{0} AND LineType = 1 AND Total > 0", filterId)
        _costsDt = dv.ToTable()
        If dv.Count > 0 Then
            Me.ghCosts.Visible = True
            ' Throughput rows are replaced before FormatCosts runs, so the added rows pass through
            ' the same formatting.
            AddThroughputCostBreakdown(_costsDt, paymentRunId, varietyId, supplierId, packrunId)
            FormatCosts(_costsDt)

            ' set gst of all cost to nothing if flag ApplyGstToEntireInvoice is set
            If Me._applyGstToEntireInvoice Then
                ' With whole-invoice GST, each cost line is shown without GST, and TotalIncGst
                ' equals Total, which is what CalculateTotal sums.
                For Each dataRow As DataRow In _costsDt.Rows
                    dataRow("GSTApplicable") = False
                    dataRow("TotalIncGst") = dataRow.NzDec("Total")
                Next
            End If

            _costTotal = _costsDt.AsEnumerable.Sum(Function(dr) dr.NzDec("Total"))
        Else
            Me.ghCosts.Visible = False
        End If

    End Sub

    Private Sub FormatCosts(costData As DataTable)

        ' Rows with CostTypeId -2 are relabelled Freight, and Rate and Quantity are set to zero.
        For Each square In (From dr In costData Where dr.NzInt("CostTypeId") = -2)

            square("ChargeMethodDescription") = "Freight"
            square("Rate") = 0
            square("Quantity") = 0
        Next

        ' Rows are grouped by ChargeMethodId so that per-kg and per-count methods are rewritten
        ' differently.
        For Each costRow In (From dr In costData Group By chargeMethodId = dr.NzInt("ChargeMethodId") Into g = Group)
            Select Case costRow.chargeMethodId
                Case ChargeMethod.ChargeMethodIndex.PerKgPacked, ChargeMethod.ChargeMethodIndex.PerKgSold
                    For Each r In costRow.g
                        ' For per-kg methods, Quantity becomes the row's Weight, except when
                        ' PaymentMethodId is 2.
                        If r.NzInt("PaymentMethodId") <> 2 Then
                            r("Quantity") = r.NzDec("Weight")
                        End If
                    Next
                Case ChargeMethod.ChargeMethodIndex.PerCountPacked, ChargeMethod.ChargeMethodIndex.PerCountSold
                    For Each r In costRow.g
                        ' Converts from per-carton to per-piece while Rate times Quantity stays
                        ' the same: a rate of 18, ProductSize 90 and quantity 10 become a rate of
                        ' 0.2 and quantity 900, still 180.
                        r("Rate") = r.NzDec("Rate") / r.NzDec("ProductSize")
                        r("Quantity") = r.NzDec("Quantity") * r.NzDec("ProductSize")
                    Next
            End Select
        Next
    End Sub

    Private Sub CalculateTotal(costData As DataTable, applyGstToEntireInvoice As Boolean)

        ' Costs are summed from TotalIncGst, so an invoice with gross 1000 and costs of 250 shows
        ' a return of 750; with 30 bins the average is 25.00.
        Dim costTotal = costData.AsEnumerable.Sum(Function(x) x.NzDec("TotalIncGst"))
        lblTotalRevenue.Text = String.Format("{0:c2}", _totalGross)

        lblTotalCost.Text = String.Format("{0:c2}", costTotal)

        lblTotalReturn.Text = String.Format("{0:c2}", _totalGross - costTotal)

        lblBinsTipped.Text = String.Format("{0:n0}", _binsTipped)
        ' The average is computed from the formatted return label text parsed back to Decimal, and
        ' is 0 when no bins were tipped.
        lblAverageBinReturn.Text = String.Format("{0:c2}", If(_binsTipped > 0, CDec(lblTotalReturn.Text) / _binsTipped, 0))
    End Sub

    'Sets the ADDITIONAL Field
    Private Sub SetAdditionalNote()
        Try
            Dim paymentInvoiceId As Integer = CInt(Me.GetCurrentColumnValue("PaymentInvoiceId"))

            Dim invoice As PaymentInvoice = New PaymentInvoice(Me._sysArgs)

            ' A failed open throws to reach the Catch, which blanks the note.
            If invoice.OpenRecord(paymentInvoiceId).Result <> IMethodResult.MethodResultStatus.Succesful Then
                Throw New Exception
            End If

            txtAdditionalNote.Text = invoice.AdditionalNote
            invoice = Nothing
        Catch ex As Exception
            txtAdditionalNote.Text = ""
        End Try
    End Sub

    Private Sub SetBuyerAddress()
        Try
            Dim addressText = Registry.AppReg(Me._sysArgs).PaymentInvoiceAddressText
            ' Up to five lines go into lblBuyerAddress0 to 4; on any error the labels keep
            ' whatever text they had.
            Dim addressItem() As String = addressText.Split(ControlChars.CrLf)
            For rowIndex As Integer = 0 To Math.Min(addressItem.Count - 1, 4)
                ReportHelper.SetLabelText(Me, String.Format("lblBuyerAddress{0}", rowIndex), addressItem(rowIndex))
            Next
        Catch ex As Exception
            ' just ignore invalid addresses
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every CostTypeId -3 row in costData with one generated row per distinct throughput
    ''' type and rate pair, and takes the GST and show-detail flags from the removed rows.
    ''' </summary>
    Private Sub AddThroughputCostBreakdown(costData As DataTable, paymentRunId As Integer, varietyId As Integer, supplierId As Integer, packrunId As Integer)

        Dim gstApplicable = False
        Dim taxRate = GSTRate.GetGSTRate(Me.GetCurrentColumnValue("InvoiceDate"), _sysArgs)

        Dim showCostDetailOnInvoice As Boolean = True

        ' find and remove existing throughput fee 
        For rowIndex As Integer = costData.Rows.Count - 1 To 0 Step -1
            ' The loop runs backwards so that RemoveAt does not shift rows that are still to be
            ' checked; with several -3 rows, the flags come from the last one visited, the lowest
            ' index.
            If costData.Rows(rowIndex).NzInt("CostTypeId") = -3 Then

                gstApplicable = CBool(costData.Rows(rowIndex)("GSTApplicable"))

                showCostDetailOnInvoice = CBool(costData.Rows(rowIndex)("ShowCostDetailOnInvoice"))

                costData.Rows.RemoveAt(rowIndex)
            End If
        Next
        ' When no removed row was GST-applicable, the tax rate is cleared before it is used for
        ' each new row's GST.
        If Not gstApplicable Then taxRate = Nothing

        Dim throughputDt = GetThroughputData(paymentRunId, varietyId, supplierId, packrunId)

        ' Pallets that share a type description and rate collapse into one row: quantities of 10
        ' and 12 at a rate of 5 give quantity 22 and Total 110, and at a 15% rate, GST 16.5 and
        ' TotalIncGst 126.5.
        For Each fee In (From dr In throughputDt Group By rateAndTypeKey = New With {Key .type = dr("ThroughputTypeDescription"), Key .rate = dr.NzDec("Rate")} Into g = Group)

            Dim throughputRow = fee.g.First

            Dim r = costData.NewRow()

            r("InvoiceNumber") = Me.GetCurrentColumnValue("InvoiceNumber")
            r("ChargeMethodDescription") = "Per Bin (Tipped)"
            r("Quantity") = fee.g.Sum(Function(row) row.NzDec("Quantity"))
            r("Rate") = fee.rateAndTypeKey.rate
            r("Total") = r.NzDec("Quantity") * r.NzDec("Rate")
            r("GST") = r("Total") * (taxRate / 100)
            r("TotalIncGst") = r("Total") + r("GST")
            r("GSTApplicable") = gstApplicable
            r("ShowCostDetailOnInvoice") = showCostDetailOnInvoice

            Dim uom As String = throughputRow("UnitOfMeasureCode")
            Dim quant As String = String.Format("{0:n2}", r("Quantity"))
            ' Unit-based measures print as "Units" with a whole-number quantity; others keep their
            ' unit code and two decimals.
            If throughputRow.NzInt("UnitOfMeasureId") = UnitOfMeasure.UnitOfMeasureIndex.Unit Then
                uom = "Units"
                quant = String.Format("{0:n0}", r("Quantity"))
            End If
            r("CostTypeDescription") = String.Format("{0} - {1} {2} @ {3}", _
                                                     fee.rateAndTypeKey.type, quant, uom, r("Rate"))
            costData.Rows.Add(r)
        Next
    End Sub

    Private Function GetThroughputData(paymentRunId As Integer, varietyId As Integer, supplierId As Integer, packrunid As Integer) As DataTable

        Dim optTipped = New vw_PackrunInvoiceThroughputTippedPallet.FilterArguments()

        optTipped.SupplierId("=") = supplierId
        optTipped.VarietyId("=") = varietyId
        ' Uses the same rule as the inwards lookup: filter by packrun when one is known, otherwise
        ' by payment run.
        If packrunid > 0 Then
            optTipped.PackrunId("=") = packrunid
        Else
            optTipped.PackrunPaymentRunId("=") = paymentRunId
        End If

        Return New vw_PackrunInvoiceThroughputTippedPallet(_sysArgs, Nothing).ListAsDataTable(optTipped)
    End Function

    ''' <summary>
    ''' Binds the inwards table loaded by the header handler.
    ''' </summary>
    Private Sub xrsubProductSupplied_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xrsubProductSupplied.BeforePrint
        Dim supplied = New InwardsBinSubReportPriest()

        supplied.DataSource = _inwardsDt

        Me.xrsubProductSupplied.ReportSource = supplied
    End Sub

    ''' <summary>
    ''' Binds the cost table after FormatCosts and the GST changes have already been applied to it.
    ''' </summary>
    Private Sub xrsubCosts_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xrsubCosts.BeforePrint
        Dim costs = New PaymentInvoiceCostsSubReport(_sysArgs)

        costs.DataSource = _costsDt

        Me.xrsubCosts.ReportSource = costs
    End Sub

    ''' <summary>
    ''' Totals are written here, once the header handler has set gross, bins and costs for the
    ''' invoice.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        CalculateTotal(_costsDt, _applyGstToEntireInvoice)
    End Sub
End Class
