' Fills a DevExpress invoice report's bands as each one prints. The header takes organisation
' details from the AppReg registry wrapper. The group header resolves the bill-to address. The
' footers hide themselves when they have nothing to show. GroupFooter2 loads the despatch's sundry
' costs into _subReportDt and binds them to a subreport. GroupFooter3 then reads that same table
' to adjust the invoice total, so the total uses whichever cost list was fetched most recently.
' Line and grand totals are rebuilt from the whole bound DataTable rather than from band
' summaries.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers

Public Class RiceSalesInvoice

    ''' <summary>
    ''' Passed to every business object and registry lookup the report makes.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Shared between GroupFooter2, which fills it, and GroupFooter3, which reads it.
    ''' </summary>
    Private _subReportDt As DataTable

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As System.Object,
                                         e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        Dim appReg = BusinessObjects.Registry.AppReg(_sysArgs)
        lblOrgEmail.Text = appReg.OrganisationEmail
        lblOrgPhone.Text = appReg.OrganisationPhone
        lblOrgAddress1.Text = appReg.OrganisationAddressOne
        ' Only non-blank lines are joined, so Two = "Unit 4" and a blank Three gives "Unit 4", and
        ' two blanks give an empty label.
        Dim address As New List(Of String)
        If Not String.IsNullOrWhiteSpace(appReg.OrganisationAddressTwo) Then
            address.Add(appReg.OrganisationAddressTwo)
        End If
        If Not String.IsNullOrWhiteSpace(appReg.OrganisationAddressThree) Then
            address.Add(appReg.OrganisationAddressThree)
        End If
        lblOrgAddress2.Text = String.Join(", ", address)

        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, appReg.CompanyLogo)

        appReg = Nothing
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object,
                                         e As System.Drawing.Printing.PrintEventArgs) _
                                        Handles GroupHeader1.BeforePrint
        ' The first instance is always replaced below, either by the matching address or by
        ' Nothing.
        Dim shipToAddress As New EntityAddress(_sysArgs)
        Dim entity As New Entity(_sysArgs)

        ' Bill-to prefers the entity's invoice address; if the entity does not open or has none,
        ' the view's GardeLinAddress is shown instead.
        If entity.OpenRecord(GetCurrentColumnValue("EntityId")).Result = IMethodResult.MethodResultStatus.Success Then
            ' FirstOrDefault yields Nothing when the entity has no invoice address, which sends
            ' the label to the fallback column.
            shipToAddress = entity.EntityAddresss.Where(Function(w) w.IsInvoiceAddress).FirstOrDefault

        Else
            shipToAddress = Nothing
        End If
        entity = Nothing
        If shipToAddress Is Nothing Then
            lblBillToAddress.Text = GetCurrentColumnValue("GardeLinAddress")
        Else
            lblBillToAddress.Text = shipToAddress.GardeLinAddress
        End If
    End Sub


    Private Sub GroupFooter2_BeforePrint(sender As Object,
                                         e As System.Drawing.Printing.PrintEventArgs) _
                                         Handles GroupFooter2.BeforePrint
        Dim dtl As New RiceSalesInvoiceSubCosts
        Dim filterArgs = New DespatchSundryCost.FilterArguments
        filterArgs.DespatchId = GetCurrentColumnValue("DespatchID")

        Dim sundryCost As New DespatchSundryCost(_sysArgs)
        _subReportDt = sundryCost.FetchList(filterArgs)

        ' Visibility is reset for each group, so a footer hidden for one despatch can show again
        ' for the next.
        GroupFooter2.Visible = True
        ' The footer is hidden, and the subreport left unbound, when no row is flagged as either a
        ' charge or a credit.
        If _subReportDt.AsEnumerable().Where(Function(w) w("Charge To Customer")).Count = 0 AndAlso
                _subReportDt.AsEnumerable().Where(Function(w) w("Credit To Customer")).Count = 0 Then
            GroupFooter2.Visible = False
            Exit Sub
        End If

        ' When only credit rows exist, this starts with no columns, and Merge brings in their
        ' schema.
        Dim sumdt As New DataTable
        If _subReportDt.AsEnumerable().Where(Function(w) w("Charge To Customer")).Count > 0 Then
            sumdt = _subReportDt.AsEnumerable().Where(Function(w) w("Charge To Customer")).CopyToDataTable
        End If

        If _subReportDt.AsEnumerable().Where(Function(w) w("Credit To Customer")).Count > 0 Then
            sumdt.Merge(_subReportDt.AsEnumerable().Where(Function(w) w("Credit To Customer")).CopyToDataTable)
        End If

        dtl.DataSource = sumdt
        XrSubreportCosts.ReportSource = dtl
    End Sub

    Private Sub GroupFooter3_BeforePrint(sender As Object,
                                         e As System.Drawing.Printing.PrintEventArgs) _
                                         Handles GroupFooter3.BeforePrint
        Dim table As DataTable = CType(DataSource, DataTable)
        ' Each line's amount is weight × price for Kg lines and quantity × price otherwise. For
        ' example, 250 kg at 1.20 plus 10 units at 5.00 gives 300 + 50 = 350.
        Dim AmountTotal = table.AsEnumerable.
                                Sum(Function(x) If(x.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg, x.NzDec("Weight"), x.NzDec("Quantity")) * x.NzDec("PricePerUnit"))

        If _subReportDt IsNot Nothing And _subReportDt.Rows.Count > 0 Then
            Dim chargeTotal As Decimal = 0
            Dim creditTotal As Decimal = 0

            If _subReportDt.AsEnumerable().Where(Function(w) w("Charge To Customer")).Count > 0 Then
                ' The sum of the charge rows' Total column is added to the line amounts.
                chargeTotal = _subReportDt.AsEnumerable().Where(Function(w) w("Charge To Customer")).Sum(Function(x) x.NzDec("Total"))
                If chargeTotal <> 0 Then
                    AmountTotal += chargeTotal
                Else
                    AmountTotal += creditTotal
                End If
            End If

            ' Credits are subtracted as they stand, or added when ReverseCreditToCustomer is set.
            ' A credit total of 20 on 350 gives 330 normally and 370 with the flag.
            If _subReportDt.AsEnumerable().Where(Function(w) w("Credit To Customer")).Count > 0 Then
                creditTotal = _subReportDt.AsEnumerable().Where(Function(w) w("Credit To Customer")).Sum(Function(x) x.NzDec("Total"))

                If BusinessObjects.Registry.AppReg(_sysArgs).ReverseCreditToCustomer Then
                    AmountTotal -= creditTotal * -1
                Else
                    AmountTotal -= creditTotal
                End If
            End If
            ' "n2" formats with group separators and two decimals.
            lblTotalAmount.Text = AmountTotal.ToString("n2")
        Else
            lblTotalAmount.Text = AmountTotal.ToString("n2")
        End If

        ' Pallet rows (IsPallet non-zero) are left out of the quantity total, which is shown
        ' without decimals.
        lblTotalQuantity.Text = table.AsEnumerable.Where(Function(y) y.NzInt("IsPallet") = 0).
                Sum(Function(x) If(x.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg, x.NzDec("Weight"), x.NzDec("Quantity"))).ToString("n0")

    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object,
                                         e As System.Drawing.Printing.PrintEventArgs) _
                                         Handles GroupFooter1.BeforePrint
        ' The footer prints only when the carrier confirmation comments are non-blank.
        If String.IsNullOrWhiteSpace(GetCurrentColumnValue("CarrierConfirmationComments")) Then
            GroupFooter1.Visible = False
        Else
            GroupFooter1.Visible = True
        End If
    End Sub

    Private Sub GroupHeader4_BeforePrint(sender As Object,
                                         e As System.Drawing.Printing.PrintEventArgs) _
                                        Handles GroupHeader4.BeforePrint
        ' OrderUnitTypeID 1 sums the Weight column, and any other value sums Quantity.
        Dim columnName = If(CInt(Me.GetCurrentColumnValue("OrderUnitTypeID")) = 1, "Weight", "Quantity")
        ' Rows across the whole data source are summed when they match this row's product, origin
        ' and price, so the same product at two prices gets separate totals. For example, weights
        ' 100 and 50 at 2.00 give 150 and 300.00.
        Dim qty = (From p In DirectCast(DataSource, DataTable).AsEnumerable
                    Where p.NzStr("ProductDescription") = CStr(GetCurrentColumnValue("ProductDescription")) _
                            AndAlso p.NzStr("CountryOfOriginCode") = CStr(GetCurrentColumnValue("CountryOfOriginCode")) _
                            AndAlso p.NzDec("PricePerUnit") = CDec(GetCurrentColumnValue("PricePerUnit"))).Sum(Function(x) x.NzDec(columnName))

        lblQuantity.Text = qty.ToString("n0")
        lblAmount.Text = (CDec(GetCurrentColumnValue("PricePerUnit")) * qty).ToString("n2")
    End Sub

End Class
