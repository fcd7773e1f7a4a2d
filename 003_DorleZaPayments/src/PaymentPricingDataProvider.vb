Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Extensions

Public Class PaymentPricingDataProvider

    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction

    Private _PaymentAccountPaymentId As Integer
    Public Property PaymentAccountPaymentId As Integer
        Get
            Return _PaymentAccountPaymentId
        End Get
        Set(ByVal value As Integer)
            _PaymentAccountPaymentId = value
        End Set
    End Property

    Private _payment As PaymentAccountPayment
    Private ReadOnly Property Payment As PaymentAccountPayment
        Get
            ' The record is cached and reloaded only when PaymentAccountPaymentId changes. A
            ' failed load throws instead of returning a half-filled payment.
            If _payment Is Nothing OrElse CInt(_payment.ID) <> PaymentAccountPaymentId Then
                _payment = New PaymentAccountPayment(_sysArgs, _dbTrans)
                _payment.OpenRecord(PaymentAccountPaymentId).ThrowIfError()
            End If
            Return _payment
        End Get
    End Property

    Private _decimalPlaces As Integer

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal tx As DbTransaction, ByVal paymentAccountPaymentId As Integer)
        _sysArgs = sysArgs
        _dbTrans = tx
        ' Read once per instance; RoundColumns uses it for every sale row.
        _decimalPlaces = Registry.AppReg(sysArgs, tx).PaymentPricingDecimalPoints
        Me.PaymentAccountPaymentId = paymentAccountPaymentId
    End Sub

    Public Function FetchPricingDataSource(ByVal fargs As IFilterArguments) As DataTable
        ' Inwards receipts are included only for the Received payment type. The parameter is removed again
        ' after the received fetch, so the sales, subsidy and paid-to-date queries never receive
        ' it.
        Dim inwardsReceiptsFilterArgument = New FilterParameter("vw_PaymentPricingReceived", "IncludeInwardsReceipts", DbType.Boolean, True)

        If Payment.PaymentTypeId = PaymentType.PaymentTypeIndex.Received Then
            fargs.FilterParameters.Add(inwardsReceiptsFilterArgument)
        End If

        Dim receiptedData As DataTable = New vw_PaymentPricingReceived(_sysArgs, _dbTrans).FetchReceivedForPayments(fargs)
        fargs.FilterParameters.Remove(inwardsReceiptsFilterArgument)
        AddRequiredColumnsToDataTable(receiptedData)

        ' This retargets the caller's filters. After FetchPricingDataSource returns, they point at
        ' vw_PaymentPricingSubsidies, because FetchPaymentAccountSubsidies renames them last.
        For Each param In fargs.FilterParameters
            param.TableName = "vw_PaymentPricingSales"
        Next

        Dim salesReceivedData As DataTable = vw_PaymentPricingSales.GetSalesForPricing(_sysArgs, _dbTrans, fargs)
        receiptedData = AddSalesInformation(receiptedData, fargs, salesReceivedData)

        Return receiptedData
    End Function


    Public Function FetchProgressPricingInvoiceDataSource(ByVal fargs As IFilterArguments) As DataTable
        Dim data As DataTable = New vw_PaymentPricingProgressInvoice(_sysArgs, _dbTrans).FetchPaymentInvoiceLines(PaymentAccountPaymentId, Payment.PaymentDate, fargs)
        AddRequiredColumnsToDataTable(data)
        Return data
    End Function

    Private Function PrintElapsed(ByVal message As String) As TimeSpan
    End Function


    ''' <summary>
    ''' Add the columns to the table that are required by the pricing grid
    ''' </summary>
    ''' <param name="sourceTable"></param>
    ''' <remarks>Broken out into a method for clarity</remarks>
    Private Sub AddRequiredColumnsToDataTable(ByRef sourceTable As DataTable)
        ' Later steps read and write these columns without checking for them, so every table that
        ' goes through the pricing steps needs them. -1 marks no id, and EmptyDateValue marks no
        ' date.
        With sourceTable
            .AddColumn(Of String)("Type", String.Empty)
            .AddColumn(Of Decimal)("PaidToDate", 0)
            .AddColumn(Of Decimal)("PaymentDue", 0)
            .AddColumn(Of Decimal)("AvailableToPay", 0)
            .AddColumn(Of Decimal)("AmountToPay", 0)
            .AddColumn(Of Decimal)("SalesActual", 0)
            .AddColumn(Of Decimal)("SalesTotal", 0)
            .AddColumn(Of Decimal)("NetPerTce", 0)
            .AddColumn(Of Decimal)("SoldTce", 0)
            .AddColumn(Of Decimal)("TotalDespatchCosts", 0)
            .AddColumn(Of Decimal)("TotalPaymentAccountCosts", 0)
            .AddColumn(Of Decimal)("PaidTotalDespatchCosts", 0)
            .AddColumn(Of Decimal)("PaidTotalPaymentAccountCosts", 0)
            .AddColumn(Of Decimal)("TotalSubsidies", 0)
            .AddColumn(Of Integer)("FreightChargeTypeId", -1)
            .AddColumn(Of Integer)("ProductId", -1)
            .AddColumn(Of Decimal)("TotalToPay", 0)
            .AddColumn(Of Decimal)("SoldUnits", 0)
            .AddColumn(Of Decimal)("ActualRateToPay", 0)
            .AddColumn(Of Decimal)("TotalDebitCosts", 0)
            .AddColumn(Of Decimal)("PaidTotalDebitCosts", 0)
            .AddColumn(Of Decimal)("TotalCreditCosts", 0)
            .AddColumn(Of Decimal)("PaidTotalCreditCosts", 0)
            .AddColumn(Of Integer)("InwardsReceiptId", -1)
            .AddColumn(Of Integer)("PickTypeId", -1)
            .AddColumn(Of Decimal)("ReceivedUnits", 0)
            .AddColumn(Of Decimal)("SoldWeight", 0)
            .AddColumn(Of Decimal)("GrossSales", 0)
            .AddColumn(Of Decimal)("GrossLessDespatchCosts", 0)
            .AddColumn(Of Integer)("DespatchId", -1)
            .AddColumn(Of Date)("PackedOnDate", Constants.EmptyDateValue)
            .AddColumn(Of Date)("HarvestDate", Constants.EmptyDateValue)
            .AddColumn(Of Decimal)("SoldUnitsUnrounded", 0)
            .AddColumn(Of Decimal)("SoldWeightUnrounded", 0)
            .AddColumn(Of Decimal)("SoldTceUnrounded", 0)
            .AddColumn(Of Decimal)("SubsidyId", -1)
        End With
    End Sub


    ''' <summary>
    ''' Takes the sales information for a given season and adds it to the appropriate payment 
    ''' account rows
    ''' </summary>
    ''' <param name="receiptSummary"></param>
    ''' <param name="filterArgs"></param>
    ''' <param name="salesTable"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' receiptSummary is the table that will be displayed.  
    ''' Filtering for this is a bit complicated.  We want 
    ''' 
    ''' all sales going back to the start of the year.
    ''' This has to be because to avoid double paying on pickets sold between the end of season and the date 
    ''' of payment.  For example.  On a season that ends 30 June, we've made a payment to a supplier 
    ''' for produce sold up to 30 June.  On 5 July we do some trading again with the market.  
    '''  
    ''' Let me remind you again that the DB field 'PackedOnDate' on the DespatchLine table stores the 'traded on' date.  
    ''' 
    ''' When constructing a produce payment we want access to all sales to the customer going back to 1 July as 
    ''' we want to be able to deduct anything previously paid out.
    ''' </remarks>
    Public Function AddSalesInformation(ByVal receiptSummary As DataTable,
                                    ByVal filterArgs As IFilterArguments, salesTable As DataTable) As DataTable

        '' Change the filter table name so that we'll load Sales rather than Received
        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPricingSales"
        Next

        Dim groupColumns As String() = {"PaymentAccountId", "PlantingId", "InwardsReceiptId", "PickTypeId"}
        ' Sales are matched to receipt rows on the same four columns, through Util.GroupData.
        Dim saleGroup = salesTable.AsEnumerable.ToLookup(Function(dr As DataRow) BusinessObjects.Util.GroupData(dr, groupColumns))

        Dim distinctPas = (From dr In receiptSummary.AsEnumerable Select dr.NzInt("PaymentAccountId")).Distinct.ToList()

        '' Get the subsidies for the season.  We need to treat these like sales by adding them
        '' to receiptSummary.
        Dim seasonSubsidies = FetchPaymentAccountSubsidies(filterArgs)
        AddRequiredColumnsToDataTable(seasonSubsidies)

        Dim receiptsToAdd As New List(Of DataRow)

        Dim group = From dr In receiptSummary.AsEnumerable Group By PaymentAccountId = dr.NzInt("PaymentAccountId"), _
                                                           PlantingId = dr.NzInt("PlantingId") _
                                                   Into g = Group

        For Each Acresgroup In group


            Dim paID As Integer = Acresgroup.PaymentAccountId
            Dim inwardsSourceId As Integer = Acresgroup.PlantingId
            Dim mainRow As DataRow = Acresgroup.g.First

            Dim innerGroup = From gr In Acresgroup.g Group By InwardsReceiptId = gr.NzInt("InwardsReceiptId"), PickTypeId = gr.NzInt("PickTypeId") Into g2 = Group

            For Each receiptGroup In innerGroup
                mainRow = receiptGroup.g2.First


                ' The lookup's Count is the number of distinct keys, so this skips the lookup only
                ' when there are no sales at all.
                If saleGroup.Count > 0 Then
                    Dim sales = saleGroup(BusinessObjects.Util.GroupData(mainRow, groupColumns))
                    ' The first sale in this order is the one that may be written onto the receipt
                    ' row itself, so the order decides which sale shares the row with the received
                    ' quantities.
                    sales = sales.OrderBy(Function(dr) dr.NzInt("DespatchId")).ThenBy(Function(dr) dr.NzInt("ProductId")).ThenBy(Function(dr) dr("PackedOnDate"))
                    If sales IsNot Nothing AndAlso sales.Count > 0 Then
                        CreateSaleRows(sales.CopyToDataTable, mainRow, receiptsToAdd)
                    End If
                End If

                ' This must run after CreateSaleRows, which overwrites SalesTotal and SalesActual
                ' on mainRow when the first sale is written onto it; folding the subsidies in
                ' earlier would lose them. It runs even when the receipt has no sales.
                mainRow("SalesTotal") = mainRow.NzDec("SalesTotal") + mainRow.NzDec("TotalSubsidies")
                mainRow("SalesActual") = mainRow.NzDec("SalesActual") + mainRow.NzDec("TotalSubsidies")

            Next
        Next


        For Each row As DataRow In seasonSubsidies.Rows
            CreateSubsidyRow(receiptSummary, row)
        Next

        ' Extra sale rows are added only after the grouping loop, so the receipt rows being
        ' grouped stay fixed while the loop runs.
        For Each row In receiptsToAdd
            receiptSummary.Rows.Add(row)
        Next

        'Work out the amount already paid D/C 
        PopulateYtdColumns(filterArgs, receiptSummary)

        Return receiptSummary
    End Function

    ''' <summary>
    ''' Creates the 'sale' rows when adding sale information to receiptSummary.  If salesInfo has more than one row then 
    ''' a row is created in the receiptInfo table for every extra row.  This row is populated with the fields making up the 
    ''' grouping and a separate one for the sale (a line from the DespatchInline table).
    ''' </summary>
    ''' <param name="salesInfo">
    ''' A data table containing sales information.  The table will have the fields as required by the pricing grid.  
    ''' It will also contain fields extra DespatchInvoiceLine fields including debit, credit, supplier and customer.  
    ''' These extra fields are used to work out the sold amount less fees and anything else that needs deducting.
    ''' </param>
    ''' <param name="receiptRow">The sale row will be added to this table if there is no 'current' row</param>
    ''' <param name="additionalRows">A table to add any subsequent rows to</param>
    ''' <remarks></remarks>
    Private Sub CreateSaleRows(ByVal salesInfo As DataTable, ByRef receiptRow As DataRow, ByRef additionalRows As List(Of DataRow))
        For Each saleRow As DataRow In salesInfo.Rows
            Dim rowToUse As DataRow = Nothing


            ' The receipt row itself takes the first sale only when that sale is not a return
            ' (FreightChargeTypeId 2). Every later sale, and a leading return, gets a copy of the
            ' receipt row instead. If the first sale is a return, the receipt row keeps no sale
            ' data at all.
            If saleRow.NzInt("FreightChargeTypeId") <> FreightChargeType.FreightChargeTypeIndex.ReturntoGrower AndAlso saleRow Is salesInfo.AsEnumerable().First Then
                rowToUse = receiptRow
            Else
                '' Create a copy of receiptRow, minus the sales data
                rowToUse = receiptRow.Table.NewRow
                For Each col As Tuple(Of DataColumn, Object) In BusinessObjects.Util.ZipColumnsAndValues(receiptRow)
                    ' Received quantities and subsidies stay on the receipt row only, so the
                    ' copies don't count them a second time.
                    If New String() {"ReceivedTce", "SubsidyId", "TotalSubsidies", "ReceivedUnits", "ReceivedWeight"}.Contains(col.Item1.ColumnName) Then Continue For
                    rowToUse(col.Item1.ColumnName) = col.Item2
                Next
                ' Copies stay detached from the table until AddSalesInformation adds them after
                ' its grouping loop.
                additionalRows.Add(rowToUse)
            End If

            SetSaleColumns(rowToUse, saleRow)
        Next
    End Sub


    Private Sub SetSaleColumns(ByVal rowToUse As DataRow, ByVal saleRow As DataRow)
        Dim grossLessDespatchCosts As Decimal
        Dim paidTotalCosts As Decimal
        Dim paidFromOurAccount As Decimal
        Dim paymentDue As Decimal
        Dim calcSoldTce As Decimal

        Dim freightChargeTypeId As Integer = saleRow.NzInt("FreightChargeTypeId")
        If freightChargeTypeId = FreightChargeType.FreightChargeTypeIndex.ReturntoGrower Then
            rowToUse("Type") = "Returned"
            rowToUse("ReceivedTce") = 0.0
            rowToUse("ReceivedUnits") = 0.0
            rowToUse("ReceivedWeight") = 0D
        Else
            rowToUse("Type") = String.Empty
        End If
        rowToUse("FreightChargeTypeId") = saleRow.NzInt("FreightChargeTypeId")
        rowToUse("ProductId") = saleRow.NzInt("ProductId")
        rowToUse("DespatchId") = saleRow.NzInt("DespatchId")
        rowToUse("HarvestDate") = saleRow.Nz(Of Date)("HarvestDate", Constants.EmptyDateValue)
        rowToUse("PackedOnDate") = saleRow.Nz(Of Date)("PackedOnDate", Constants.EmptyDateValue)
        rowToUse("SalesTotal") = saleRow.NzDec("SalesTotal")
        rowToUse("GrossSales") = saleRow.NzDec("GrossSales")
        rowToUse("SalesActual") = saleRow.NzDec("SalesActual")
        rowToUse("SoldTce") = saleRow.NzDec("SoldTce")
        ' The Unrounded columns are written before RoundColumns, which rounds SoldTce, SoldUnits
        ' and SoldWeight but not these copies.
        rowToUse("SoldTceUnrounded") = saleRow.NzDec("SoldTce")
        rowToUse("SoldUnits") = saleRow.NzDec("Quantity")
        rowToUse("SoldUnitsUnrounded") = saleRow.NzDec("Quantity")
        rowToUse("SoldWeight") = saleRow.NzDec("SoldWeight")
        rowToUse("SoldWeightUnrounded") = saleRow.NzDec("SoldWeight")
        rowToUse("TotalDespatchCosts") = saleRow.NzDec("TotalDespatchCosts")
        rowToUse("TotalCreditCosts") = saleRow.NzDec("TotalCreditCosts")
        rowToUse("TotalDebitCosts") = saleRow.NzDec("TotalDebitCosts")
        rowToUse("TotalPaymentAccountCosts") = saleRow.NzDec("TotalPaymentAccountCosts")
        rowToUse("PaidTotalPaymentAccountCosts") = saleRow.NzDec("PaidTotalPaymentAccountCosts")
        rowToUse("PaidTotalDespatchCosts") = saleRow.NzDec("PaidTotalDespatchCosts")
        rowToUse("PaidTotalCreditCosts") = saleRow.NzDec("PaidTotalCreditCosts")
        rowToUse("PaidTotalDebitCosts") = saleRow.NzDec("PaidTotalDebitCosts")

        RoundColumns(rowToUse)

        ' Worked example: SalesTotal 1000, despatch costs 100, credit 20, debit 5 gives
        ' GrossLessDespatchCosts 1000 - 100 - 20 + 5 = 885. With payment account costs of 50,
        ' AvailableToPay and the new SalesTotal become 835. The stored GrossLessDespatchCosts
        ' column excludes the payment account costs.
        grossLessDespatchCosts = rowToUse.NzDec("SalesTotal")
        grossLessDespatchCosts = grossLessDespatchCosts - rowToUse.NzDec("TotalDespatchCosts")
        grossLessDespatchCosts = grossLessDespatchCosts - rowToUse.NzDec("TotalCreditCosts")
        grossLessDespatchCosts = grossLessDespatchCosts + rowToUse.NzDec("TotalDebitCosts")
        rowToUse("GrossLessDespatchCosts") = grossLessDespatchCosts
        grossLessDespatchCosts = grossLessDespatchCosts - (rowToUse.NzDec("TotalPaymentAccountCosts"))

        ' Calc the total paid by the market
        paidTotalCosts = rowToUse.NzDec("PaidTotalDespatchCosts")
        paidFromOurAccount = rowToUse.NzDec("PaidTotalPaymentAccountCosts")

        ' Anything costed to the supplier is treated like a payment
        paidTotalCosts = paidTotalCosts + rowToUse.NzDec("PaidTotalCreditCosts")
        paidTotalCosts = paidTotalCosts - rowToUse.NzDec("PaidTotalDebitCosts")

        paymentDue = rowToUse.NzDec("SalesActual")
        paymentDue = paymentDue - paidTotalCosts
        paymentDue = paymentDue - paidFromOurAccount

        ' From here on SalesTotal and SalesActual hold net amounts. The subsidy fold in
        ' AddSalesInformation and the sums in PopulateYtdColumns work on these net values.
        rowToUse("SalesTotal") = grossLessDespatchCosts
        rowToUse("SalesActual") = paymentDue
        rowToUse("PaymentDue") = paymentDue
        rowToUse("AvailableToPay") = grossLessDespatchCosts

        calcSoldTce = rowToUse.NzDec("SoldTce")
        ' NetPerTce is set only when SoldTce is positive, which avoids dividing by zero; otherwise
        ' it keeps its default of 0. It uses the net SalesTotal, for example 835 / 10 = 83.5, and
        ' is not rounded.
        If calcSoldTce > 0 Then
            rowToUse("NetPerTce") = rowToUse.NzDec("SalesTotal") / calcSoldTce
        End If

    End Sub

    ''' <summary>
    ''' Calculates and populates the amount paid year-to-date and the payment due & available to pay columns
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="sourceTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PopulateYtdColumns(ByVal filterArgs As IFilterArguments, ByVal sourceTable As DataTable) As DataTable
        Dim source = sourceTable.AsEnumerable

        ' Get the data we need - note: all sale & payment dates are >= than the start of the season.
        ' Firstly get the costs & payments for the season
        Dim distinctPas = (From dr In source Select PaymentAccountId = dr.NzInt("PaymentAccountId")).Distinct

        ' Get the payments
        Dim paidToDateTable As DataTable = FetchYtdData(filterArgs)

        ' The object below makes it easier to work out past payments made for the season
        Dim ytdBySourceGroup = From dr In paidToDateTable Group By key = New PricingKey(dr, Nothing) Into g = Group

        ' Instead of going to the DB each time we create a joinedCosts list of produce rows plus
        ' despatch costs from which we can look up costs per receipt
        Dim costLookup = sourceTable.AsEnumerable.ToLookup(Function(dr As DataRow) New PricingKey(dr, Nothing))

        For Each r In ytdBySourceGroup


            Dim paidToDate As Decimal = 0

            ' The rows are ordered by DespatchId then ProductId so that the row carrying the
            ' totals is chosen the same way each time. Rows whose key has no earlier payments keep
            ' the per-sale PaymentDue set in SetSaleColumns.
            Dim rows = costLookup(New PricingKey(r.g.First, Nothing)). _
                                OrderBy(Function(dr) dr.NzInt("DespatchId")).ThenBy(Function(dr) dr.NzInt("ProductId"))

            If rows IsNot Nothing AndAlso rows.Count > 0 Then
                paidToDate = (From m As DataRow In r.g Select m.NzDec("Total")).Sum()

                Dim mainRow As DataRow = rows.First
                mainRow("PaidToDate") = paidToDate
                ' Worked example: two pricing rows with SalesActual 500 and 300 and 600 paid give
                ' PaymentDue 200 on the first row. The sums cover every row sharing the key, so
                ' they must sit on one row only.
                mainRow("PaymentDue") = (From item As DataRow In rows Select item.NzDec("SalesActual")).Sum - paidToDate
                mainRow("AvailableToPay") = (From item As DataRow In rows Select item.NzDec("SalesTotal")).Sum - paidToDate


                ' Set all the other rows to zero - the UI displays the cost details if PayDue is non-zero and the
                ' Available to pay is used for the form's default value (which we don't want)
                For Each deactivateRow In rows.Except({mainRow})
                    deactivateRow("PaymentDue") = 0D
                    deactivateRow("AvailableToPay") = 0D
                Next
                Continue For
            End If


            ' This is where No Sales + Payments exist.  Add as a row rather than updating an 
            ' existing one
            Dim newRow = sourceTable.NewRow
            paidToDate = (From m As DataRow In r.g Select m.NzDec("Total")).Sum()

            Dim pa = r.g.First.NzInt("PaymentAccountId")
            ' Payments are added as rows only for accounts already in the table. Payments for any
            ' other account are dropped.
            If distinctPas.Contains(pa) Then
                newRow("InwardsReceiptId") = r.g.First.NzInt("InwardsReceiptId")
                newRow("PaymentAccountId") = pa
                newRow("SupplierId") = r.g.First.NzInt("SupplierId")
                newRow("PlantingId") = r.g.First.NzInt("PlantingId")
                newRow("FreightChargeTypeId") = r.g.First.NzInt("FreightChargeTypeId")
                newRow("PickTypeId") = -1
                newRow("PaidToDate") = paidToDate
                ' With no sales, the amount already paid shows as a negative balance; 600 paid
                ' gives -600.
                newRow("PaymentDue") = 0D - paidToDate
                newRow("AvailableToPay") = 0D - paidToDate

                sourceTable.Rows.Add(newRow)
            End If
        Next

        Return sourceTable
    End Function

    ''' <summary>
    ''' Subsidies are added as their own rows so that they count like sales, with no received
    ''' quantity.
    ''' </summary>
    Private Sub CreateSubsidyRow(ByRef receiptInfo As DataTable, ByVal subsidyRow As DataRow)


        Dim receiptRow As DataRow = receiptInfo.NewRow

        For Each col As Tuple(Of DataColumn, Object) In BusinessObjects.Util.ZipColumnsAndValues(subsidyRow)
            ' Subsidy columns with no matching receipt column are skipped. The required pricing
            ' columns were already added to the subsidy table, so those columns do match.
            If receiptRow.Table.Columns.Contains(col.Item1.ColumnName) Then
                receiptRow(col.Item1.ColumnName) = col.Item2
            End If
        Next
        ' FreightChargeTypeId -1 keeps a subsidy row from being treated as a return (2).
        receiptRow("FreightChargeTypeId") = CType(-1, FreightChargeType.FreightChargeTypeIndex)
        receiptRow("ReceivedTce") = 0D
        ZeroSaleColumns(receiptRow)
        receiptRow("SalesTotal") = subsidyRow.NzDec("SalesTotal")
        ' SalesActual stays zero on a subsidy row. The subsidy therefore adds to the
        ' AvailableToPay sums but not to the PaymentDue sums in PopulateYtdColumns.
        receiptRow("AvailableToPay") = subsidyRow.NzDec("SalesTotal")
        receiptRow("TotalSubsidies") = subsidyRow.NzDec("TotalSubsidies")

        receiptInfo.Rows.Add(receiptRow)
    End Sub

    ''' <summary>
    ''' Zeroes the sales information in the given row
    ''' </summary>
    ''' <param name="row"></param>
    ''' <remarks></remarks>
    Private Sub ZeroSaleColumns(ByVal row As DataRow)
        row("SalesTotal") = 0D
        row("SalesActual") = 0D
        row("TotalDespatchCosts") = 0D
        row("TotalPaymentAccountCosts") = 0D
        row("TotalSubsidies") = 0D
        row("GrossSales") = 0D
    End Sub

    Private Sub RoundColumns(ByRef row As DataRow)
        Dim decimalPlaces As Integer = _decimalPlaces

        For Each key As String In New String() {"SalesTotal", "SalesActual", "SoldTce", "SoldUnits", "TotalDespatchCosts", "TotalCreditCosts", "TotalDebitCosts",
                                        "TotalPaymentAccountCosts", "PaidTotalDespatchCosts", "PaidTotalPaymentAccountCosts", "TotalSubsidies", "PaidToDate", "GrossSales", "SoldWeight"}
            ' Math.Round uses banker's rounding by default. To 2 places, 2.345 becomes 2.34 and
            ' 2.355 becomes 2.36. Columns missing from the table are skipped.
            If row.Table.Columns.Contains(key) Then row(key) = Math.Round(row.NzDec(key), decimalPlaces)
        Next
    End Sub

    ''' <summary>
    ''' Fetches the 'paid to date' data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FetchYtdData(ByVal fargs As IFilterArguments) As DataTable
        Dim farg2 As FilterArguments = New FilterArguments
        ' The filters are deep copied before being renamed, so the caller's filter table names are
        ' not changed here. The where clause built from them applies to the outer
        ' PaidToDateDataSource alias.
        farg2.FilterParameters.AddRange(fargs.FilterParameters.DeepCopy())
        farg2.FilterParameters.ForEach(Sub(fp As IFilterParameter) fp.TableName = "PaidToDateDataSource")


        ' An empty table means no paid-to-date groups, so PopulateYtdColumns leaves every row
        ' unchanged.
        If Payment.PaymentDate >= Constants.EmptyDateValue Then
            ' SqlServer can't handle this and we need something to return so just return empty
            Return New DataTable

        Else

            ' The first branch takes the running PaidToDate stored on internal snapshot invoice
            ' lines. The second adds the totals of ordinary invoices for the same account created
            ' after the latest such snapshot. With no snapshot, ISNULL falls back to 1900, so
            ' every ordinary invoice counts. Both branches exclude the current payment and
            ' payments dated after it. UNION, not UNION ALL, drops rows that match in every
            ' column.
            Dim sql = <sql><![CDATA[
            SELECT * FROM (
                SELECT
                    PaymentInvoice.PaymentAccountId,
                    PaymentInvoiceLine.InwardsReceiptId,
                    PaymentInvoiceLine.PlantingId,
                    PaymentInvoiceLine.FreightChargeTypeId,
                    PaymentAccountPayment.IsInternal,
                    PaymentAccountPayment.IsSnapshot,
                    PaymentInvoiceLine.PaidToDate AS Total,
                    PaymentAccountPayment.PaymentGroupId,
                    PaymentAccountPayment.PaymentAccountPaymentId,
                    SupplierModule.SupplierId,
                    Planting.SeasonId AS PlantingSeasonId,
                    Planting.ProduceId,
                    Planting.VarietyId,
                    Planting.SubVarietyId,
                    InwardsReceipt.ReceiptedDate,
                    PaymentAccountPayment.PaymentDate
                FROM
                    PaymentInvoice
                    INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId
                    INNER JOIN PaymentAccountPayment ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                    INNER JOIN Planting ON PaymentInvoiceLine.PlantingId = Planting.PlantingId
                    INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                    INNER JOIN InwardsReceipt ON PaymentInvoiceLine.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                WHERE
                    (PaymentAccountPayment.IsInternal = 1)
                    AND (PaymentAccountPayment.IsSnapshot = 1)
                    AND (PaymentAccountPayment.PaymentDate <= @PaymentDate)
                    AND (PaymentAccountPayment.PaymentAccountPaymentId <> @PaymentAccountPaymentId)
                    AND (PaymentInvoiceLine.PaidToDate <> 0)
                UNION
                SELECT
                    PaymentInvoice.PaymentAccountId,
                    PaymentInvoiceLine.InwardsReceiptId,
                    PaymentInvoiceLine.PlantingId,
                    PaymentInvoiceLine.FreightChargeTypeId,
                    PaymentAccountPayment.IsInternal,
                    PaymentAccountPayment.IsSnapshot,
                    SUM(PaymentInvoiceLine.Total) AS Total,
                    PaymentAccountPayment.PaymentGroupId,
                    PaymentAccountPayment.PaymentAccountPaymentId,
                    SupplierModule.SupplierId,
                    Planting.SeasonId AS PlantingSeasonId,
                    Planting.ProduceId,
                    Planting.VarietyId,
                    Planting.SubVarietyId,
                    InwardsReceipt.ReceiptedDate,
                    PaymentAccountPayment.PaymentDate
                FROM
                    PaymentInvoice
                    INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId
                    INNER JOIN PaymentAccountPayment ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                    INNER JOIN Planting ON PaymentInvoiceLine.PlantingId = Planting.PlantingId
                    INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                    INNER JOIN InwardsReceipt ON PaymentInvoiceLine.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                WHERE
                    (PaymentAccountPayment.IsInternal = 0)  
                    AND (PaymentAccountPayment.IsSnapshot = 0)
                    AND (
                        PaymentInvoice.CreatedDateTime > ISNULL(
                            (
                                SELECT
                                    MAX(spi.CreatedDateTime)
                                FROM
                                    PaymentAccountPayment AS ss
                                    INNER JOIN PaymentInvoice spi ON spi.PaymentAccountPaymentId = ss.PaymentAccountPaymentId
                                WHERE
                                    ss.IsSnapshot = 1
                                    AND ss.IsInternal = 1
                                    AND spi.PaymentAccountId = PaymentInvoice.PaymentAccountId
					                AND ss.CreatedDateTime <= @PaymentDate
                            ),
                            CAST('1900-1-1' AS DATETIME)
                        )
                    )
                    AND (PaymentAccountPayment.PaymentDate <= @PaymentDate)
                    AND (PaymentAccountPayment.PaymentAccountPaymentId <> @PaymentAccountPaymentId)
                    AND (Total <> 0)
                GROUP BY
                    PaymentInvoice.PaymentAccountId,
                    PaymentInvoiceLine.InwardsReceiptId,
                    PaymentInvoiceLine.PlantingId,
                    PaymentInvoiceLine.FreightChargeTypeId,
                    PaymentAccountPayment.IsInternal,
                    PaymentAccountPayment.IsSnapshot,
                    PaymentAccountPayment.PaymentGroupId,
                    PaymentAccountPayment.PaymentAccountPaymentId,
                    SupplierModule.SupplierId,
                    Planting.SeasonId,
                    Planting.ProduceId,
                    Planting.VarietyId,
                    Planting.SubVarietyId,
                    InwardsReceipt.ReceiptedDate,
                    PaymentAccountPayment.PaymentDate
                ) AS PaidToDateDataSource
            ]]></sql>.Value


            ' ISNULL is used rather than COALESCE - COALESCE doesn't like empty dates

            Dim data As New DataTable

            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, _dbTrans, farg2, sql, Torvovia.Core.Data.CreateWhereFromArrayList(farg2), String.Empty, String.Empty)
                ' The parameter names must match @PaymentDate and @PaymentAccountPaymentId in the
                ' SQL above.
                _sysArgs.Db.AddInParameter(cmd, "PaymentDate", DbType.Date, Payment.PaymentDate)
                _sysArgs.Db.AddInParameter(cmd, "PaymentAccountPaymentId", DbType.Int32, PaymentAccountPaymentId)
                data.Merge(Torvovia.Core.Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd))
            End Using

            Return data

        End If

    End Function

    Public Function FetchPaymentAccountSubsidies(ByVal filterArgs As IFilterArguments) As DataTable

        ' This renames the caller's filter parameters in place. Any query that uses filterArgs
        ' afterwards must set its own table name or copy them first, as FetchYtdData does.
        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPricingSubsidies"
        Next

        Return (New vw_PaymentPricingSubsidies(_sysArgs, _dbTrans)).ListAsDataTable(filterArgs)
    End Function

End Class
