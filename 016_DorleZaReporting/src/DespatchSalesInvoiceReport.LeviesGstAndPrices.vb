' Works out and formats the money and quantity figures of a despatch sales invoice report whose
' DataSource is a DataTable. CalculateLevies returns a levy total, and CalculateGst adds a levy
' amount of that kind to the GST-inclusive grand total. The BeforePrint handlers run as controls
' render. The group header rounds the bound row's prices in place, and the cell handlers total and
' format amounts. Amounts print without a currency symbol when _useForex is set. Other handlers
' hide the quantity total when units are mixed and append bank details to the footer.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports System.Drawing.Printing

Partial Public Class DespatchSalesInvoiceReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Returns the summed levy and also fills the levy labels, removing the levy row from the
    ''' totals table when nothing is charged.
    ''' </summary>
    Private Function CalculateLevies() As Decimal
        ' Returns before touching any label, so in this case the levy row keeps whatever the
        ' designer gave it.
        If _levyExempt OrElse _enableLevies = False Then
            Return 0
        End If

        Dim dt As DataTable = CType(DataSource, DataTable)

        Dim knownLevies As New List(Of LevyProduce)
        Dim levyDescriptions As New List(Of String)
        Dim totalLevy As Decimal = 0
        ' Each group holds the rows for one ProduceId, so the lookup below runs once per distinct
        ' produce.
        For Each drg In dt.AsEnumerable _
            .GroupBy(Function(g) g.Item("ProduceId"))

            Dim filterArgs = New LevyProduce.FilterArguments
            filterArgs.ProduceId("=") = CInt(drg(0).Item("ProduceId"))
            ' Only link records whose DeletedDate lies in the future are requested.
            filterArgs.DeletedDate(">") = Now
            knownLevies.AddRange(New LevyProduce(_sysArgs).ListAsLevyProducesbyFilterArgs(filterArgs))
            If knownLevies.Count > 0 Then
                For Each lr In knownLevies
                    ' knownLevies keeps records from earlier groups, so this check limits the
                    ' charge to the current produce and to levies that are not deleted.
                    If lr.ProduceId = CInt(drg(0).Item("ProduceId")) _
                        AndAlso lr.Levy.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
                        Dim rows = dt.AsEnumerable().Where(Function(dr1) CInt(dr1.Item("ProduceId")) = lr.ProduceId)
                        ' The levy is a percentage of that produce's summed TotalPrice; rows
                        ' totalling 200.00 at a Rate of 1.5 add 3.00.
                        totalLevy += rows.Sum(Function(y) CDec(y.Item("TotalPrice"))) * (lr.Levy.Rate / 100)
                        ' A produce can carry several levies, and one levy can apply to several
                        ' produces, so each description is listed once.
                        If Not levyDescriptions.Contains(lr.Levy.LevyDescription) Then
                            levyDescriptions.Add(lr.Levy.LevyDescription)
                        End If
                    End If
                Next
            End If
        Next
        Dim levies = String.Join(", ", levyDescriptions.ToArray())

        lblLevyDescription.Text = levies

        If _useForex Then
            lblLevyValue.Text = String.Format("{0:n2}", totalLevy)
        Else
            lblLevyValue.Text = String.Format("{0:c2}", totalLevy)
        End If
        ' An exact zero covers exemption, no matching levies and zero rates alike.
        If totalLevy = 0 Then
            xrtTotals.Rows.Remove(xrtrLevies)
        End If
        Return totalLevy

    End Function

    ''' <summary>
    ''' The grand total is row TotalPrice plus row Gst, plus transport and its GST, plus the levy as
    ''' passed, with no GST applied to the levy.
    ''' </summary>
    Private Sub CalculateGst(ByVal levy As Decimal, ByVal transportCost As Decimal)
        Dim dt As DataTable = CType(DataSource, DataTable)
        ' An empty table leaves lblTotalInclGst untouched.
        If dt.Rows.Count = 0 Then Return

        Dim totalGst As Decimal = dt.AsEnumerable().Sum(Function(row) row.NzDec("Gst"))
        Dim totalPrice = dt.AsEnumerable().Sum(Function(row) row.NzDec("TotalPrice") + row.NzDec("Gst"))

        If transportCost > 0.0 Then

            ' Transport GST uses the rate for the current date; 50.00 of transport at a rate of 15
            ' adds 7.50, so totalPrice grows by 57.50.
            Dim transportGst = (GSTRate.GetGSTRate(Now, _sysArgs) / 100) * transportCost
            totalPrice += transportCost + transportGst

        End If
        If _useForex Then
            lblTotalInclGst.Text = String.Format("{0:n2}", totalPrice + levy)
        Else
            lblTotalInclGst.Text = String.Format("{0:c2}", totalPrice + levy)
        End If

    End Sub

    Private Sub lblFooterText_BeforePrint(sender As Object, e As PrintEventArgs) _
                    Handles lblFooterText.BeforePrint


        ' The marketer's bank details replace the registry ones only when marketers are in use,
        ' one is set and it opts in for despatch documents.
        Dim bankDetails = Registry.AppReg(_sysArgs).BankDetails
        If _useMarketer AndAlso _marketer IsNot Nothing Then
            If _marketer.UseDetailsForDespatchDocuments Then
                bankDetails = _marketer.BankDetails
            End If
        End If

        ' The EndsWith check keeps repeated BeforePrint calls from appending the details again.
        If Not String.IsNullOrEmpty(bankDetails) AndAlso Not lblFooterText.Text.EndsWith(bankDetails) Then
            lblFooterText.Text += vbCrLf + vbCrLf + vbCrLf
            lblFooterText.Text += bankDetails
        End If

    End Sub

    ''' <summary>
    ''' Suppresses the quantity total unless every row shares one order unit, with trays and pallets
    ''' counted as one unit.
    ''' </summary>
    Private Sub lblTotalQuantity_BeforePrint(sender As Object, e As PrintEventArgs) _
                    Handles lblTotalQuantity.BeforePrint

        ' -99 marks that no unit has been seen yet.
        Dim _currentOrderUnit As Integer = -99
        Dim nullOrderUnitTypeIDCount As Integer = 0
        Dim dt = CType(DataSource, DataTable)
        For Each dr As DataRow In dt.Rows
            ' Rows with no unit are counted and then judged after the loop.
            If IsDBNull(dr("OrderUnitTypeID")) Then
                nullOrderUnitTypeIDCount += 1
                Continue For
            End If

            If _currentOrderUnit = -99 Then
                _currentOrderUnit = dr.NzInt("OrderUnitTypeID")
                Continue For
            End If

            ' this allows you to produce an invoice that mixes trays and kgs
            ' but will aggregate all trays together
            If (_currentOrderUnit = OrderUnitType.OrderUnitTypeIndex.Trays OrElse _
                _currentOrderUnit = OrderUnitType.OrderUnitTypeIndex.Pallet) AndAlso
               (dr.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Trays OrElse _
                dr.NzInt("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Pallet) Then

                Continue For
            End If

            ' Any other unit mismatch hides the caption and cancels printing of the total.
            If (_currentOrderUnit <> dr.NzInt("OrderUnitTypeID")) Then
                lblTotalQuantityLabel.Visible = False
                e.Cancel = True
                Return
            End If

        Next

        'if multiple orders then disable quantity
        If nullOrderUnitTypeIDCount > 0 AndAlso _currentOrderUnit <> OrderUnitType.OrderUnitTypeIndex.Trays Then
            lblTotalQuantityLabel.Visible = False
            e.Cancel = True
            Return
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the bound row's prices in place, so later reads of the row see the rounded values.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) _
                Handles GroupHeader1.BeforePrint

        Dim drView = TryCast(GetCurrentRow(), DataRowView)

        If drView Is Nothing Then Exit Sub


        ' Format rounds to two decimals as text, which is then written back into the column;
        ' UnitPrice 1.333 with Quantity 3 gives 3.999, stored as 4.00.
        drView("TotalPrice") = CDec(drView("UnitPrice")) * CDec(drView("Quantity"))
        drView("TotalPrice") = Format(CDec(drView("TotalPrice")), "0.00")

        ' UnitPrice is recalculated from the rounded TotalPrice, so the printed unit price agrees
        ' with the printed total. A zero Quantity keeps the unit price as it is.
        If CDec(drView("Quantity")) <> 0 Then drView("UnitPrice") = CDec(drView("TotalPrice")) / CDec(drView("Quantity"))
        ' Continuing that example, 4.00 / 3 = 1.3333 is stored as 1.33.
        drView("UnitPrice") = Format(CDec(drView("UnitPrice")), "0.00")


    End Sub

    ''' <summary>
    ''' Reformats the bound unit price; forex prints with no currency symbol, and otherwise the
    ''' current culture's currency format is used.
    ''' </summary>
    Private Sub lblRowUnitPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
                    Handles lblRowUnitPrice.BeforePrint
        Try
            Dim cell = CType(sender, XRTableCell)
            ' Text that does not parse as a number drops to the empty Catch and prints unchanged.
            Dim value As Decimal = CDec(cell.Text)

            If _useForex Then
                cell.Text = String.Format("{0:n2}", value)
            Else
                cell.Text = String.Format("{0:c2}", value)
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' One handler serves four cells and chooses its total by the cell's Name, so renaming a cell
    ''' in the designer silently disables its case.
    ''' </summary>
    Private Sub lblRowTotalPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
                    Handles lblRowTotalPrice.BeforePrint, lblGst.BeforePrint, _
                            lblTotalPrice.BeforePrint, lblRowGst.BeforePrint

        Try
            Dim cell = CType(sender, XRTableCell)

            ' The non-forex format uses a literal dollar sign rather than the culture's currency
            ' symbol.
            Dim formatString As String = "$#,0.00"
            If _useForex Then
                formatString = "#,0.00"
            End If

            Select Case cell.Name
                Case "lblRowTotalPrice"
                    ' Adds up every row sharing the current row's UnitPrice and
                    ' CustomerProductDescription, so duplicate lines print one combined total.
                    Dim totalPrice = _
                        CType(DataSource, DataTable) _
                        .AsEnumerable() _
                        .Where(Function(x) (CDec(x.Item("UnitPrice")) = CDec(GetCurrentColumnValue("UnitPrice"))) AndAlso _
                                            CStr(x.Item("CustomerProductDescription")) = CStr(GetCurrentColumnValue("CustomerProductDescription"))) _
                        .Sum(Function(y) CDec(y.Item("TotalPrice")))

                    cell.Text = Format(totalPrice, formatString)

                Case "lblTotalPrice"
                    Dim totalPrice = CType(DataSource, DataTable).AsEnumerable().Sum(Function(y) CDec(y.Item("TotalPrice")))
                    cell.Text = Format(totalPrice, formatString)

                Case "lblRowGst"
                    Dim rowGst = _
                        CType(DataSource, DataTable) _
                        .AsEnumerable() _
                        .Where(Function(x) (CDec(x.Item("UnitPrice")) = CDec(GetCurrentColumnValue("UnitPrice"))) AndAlso _
                                            CStr(x.Item("CustomerProductDescription")) = CStr(GetCurrentColumnValue("CustomerProductDescription"))) _
                        .Sum(Function(y) CDec(y.Item("Gst")))


                    cell.Text = Format(rowGst, formatString)

                Case "lblGst"
                    Dim totalGst = CType(DataSource, DataTable).AsEnumerable().Sum(Function(y) CDec(y.Item("Gst")))

                    ' Transport GST comes from the current row's TransportCost at today's rate,
                    ' matching how CalculateGst adds it; a DBNull there raises in CDec and leaves
                    ' the cell text unchanged.
                    If CDec(GetCurrentColumnValue("TransportCost")) > 0 Then

                        Dim transportGst = (GSTRate.GetGSTRate(Now, _sysArgs) / 100) * CDec(GetCurrentColumnValue("TransportCost"))
                        totalGst += transportGst

                    End If


                    cell.Text = Format(totalGst, formatString)

            End Select

        Catch ex As Exception
        End Try
    End Sub

End Class
