' Builds the payment account summary tables used by reporting: a pivot source that applies account
' costs payment by payment, and a printed summary produced by one SQL batch. The pivot path loads
' the account costs once into a lookup and lists the snapshot and later payments. It then walks
' each payment group's payments in turn: each payment's view rows are merged with the rows carried
' from the previous payment, reduced to the latest invoice lines per pricing key, and costed, and
' the result becomes the carry for the next payment. Only the last carry of each group reaches the
' returned table. The printed path selects the same recent payments inside the database and totals
' the latest invoice lines there.
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Extensions
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace InvoiceDataProviders
    Public Class PaymentAccountSummaryDataProvider
        ''' <summary>
        ''' Returns one table holding, for every payment group, the rows left after its last payment
        ''' has been processed. dpPlaces sets the rounding for costs, and the filters in fargs
        ''' narrow each view query. Columns come from vw_PaymentAccountSummary plus the four cost
        ''' columns added by AddRequiredColumns.
        ''' </summary>
        Public Shared Function FetchPivotReportDataSource(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal fargs As IFilterArguments) As DataTable
            ' first get the costs applicable to this account(s)
            Dim dpPlaces As Integer = Registry.AppReg(sysArgs, dbTrans).PaymentPricingDecimalPoints
            ' Accumulates the final rows of every payment group; merging into this empty table
            ' also brings over the schema of the first group's table.
            Dim ds As New DataTable
            Dim paymentAccountCosts = FetchPaymentAccountCosts(sysArgs, dbTrans, fargs)
            ' Costs are fetched once for all groups and indexed by the same key fields that
            ' ApplyPaymentAccountCosts later builds from each summary row, so matching a row to
            ' its costs is a lookup rather than a scan.
            Dim costLookup = paymentAccountCosts.AsEnumerable.ToLookup(Function(dr) BusinessObjects.Util.GroupData(dr, CostLookupFields))

            ' then retreive the list of payments that we will hav to apply those settings to
            Dim paymentTable = FetchRequiredPayments(sysArgs, dbTrans)
            ' FetchRequiredPayments returns one row per payment, group and account, so a payment
            ' appears once for each account it covers.
            For Each paymentgrp In paymentTable.AsEnumerable.GroupBy(Function(dr) dr.NzInt("PaymentGroupId"))
                ' Distinct removes the per-account repeats while keeping first-seen order, and
                ' that order decides how payments are layered onto mergeTable below.
                Dim payments As List(Of Integer) = (From gr In paymentgrp.AsEnumerable Select gr.NzInt("PaymentAccountPaymentId")).Distinct.ToList
                ' Carries the processed rows of the previous payment in this group; it starts
                ' empty, so the first payment merges nothing.
                Dim mergeTable As New DataTable
                For Each PaymentAccountPaymentId In payments
                    Dim fdargs As New FilterArguments
                    ' The caller's filters are reused for every payment and narrowed with a
                    ' PaymentAccountPaymentId filter, so each view query returns only this
                    ' payment's rows.
                    fdargs.FilterParameters.AddRange(fargs.FilterParameters.DeepCopy)
                    fdargs.FilterParameters.Add(New FilterParameter("PaymentAccountPaymentId", DbType.Int32, PaymentAccountPaymentId))
                    Dim summaryTable = New vw_PaymentAccountSummary(sysArgs, dbTrans).ListAsDataTable(fdargs)
                    ' then fetch the required fields
                    AddRequiredColumns(summaryTable)
                    ' now check the "mergeTable" to see if this has already been used in a payment
                    ' if it has, combined with the existing data.
                    If Not mergeTable Is Nothing AndAlso mergeTable.Rows.Count > 0 Then summaryTable.Merge(mergeTable)

                    ' Now we have the required amount columns, we can "massage" the data to get a sinle record for each invoice line so we can properly apply costs.
                    ' to do this, we must have all the summary data from this payment, including previous amounts in "MergeTable" so we can get the
                    ' "PaidAmount" from the most recent record to use in the calulation of the "advanced" field to be reported on the current payment
                    summaryTable = GetLatestPaymentInvoiceLines(summaryTable, dpPlaces)

                    ' assuming we have retrieved summary amounts, then apply costs
                    summaryTable = ApplyPaymentAccountCosts(summaryTable, costLookup, dpPlaces)
                    ' The reduced and costed rows become the base for the next payment of the
                    ' group, which is how Advanced totals build up across payments.
                    mergeTable = summaryTable
                Next
                ' Only the group's last result is kept; the earlier intermediate tables are
                ' already folded into it.
                ds.Merge(mergeTable)
            Next

            ' clean out the receipt codes if "PickTypeOnReceipt = false"
            If Registry.AppReg(sysArgs).PickTypeOnReceipt = False Then
                ' The Contains checks guard against a view without these columns, and against an
                ' empty result that has no columns at all.
                If ds.Columns.Contains("ReceiptPickTypeCode") Then ds.Columns.Remove("ReceiptPickTypeCode")
                If ds.Columns.Contains("ReceiptPickTypeDescription") Then ds.Columns.Remove("ReceiptPickTypeDescription")
            End If


            Return ds
        End Function
#Region " Apply Account Costs "
        ''' <summary>
        ''' Reduces a table to the rows of the most recent invoice for each pricing key and moves
        ''' the key's summed Advanced onto one line. For example, a key holding invoice 10 with
        ''' Advanced 50, and invoice 12 with two lines of Advanced 30 and 20, gives two rows from
        ''' invoice 12. The first has Advanced 100 and PaymentDue equal to SalesActual minus 100;
        ''' the second has 0 for both.
        ''' </summary>
        Public Shared Function GetLatestPaymentInvoiceLines(ByVal sourceTable As DataTable, Optional ByVal decimalPoints As Integer = 2) As DataTable
            ' Clone copies only the schema, so the result contains just the rows built below.
            Dim ds As DataTable = sourceTable.Clone
            ' The grouping key comes from PricingKey with default options; rows that agree on all
            ' of those fields are treated as the same invoice line across payments.
            Dim uniqueFields As String() = PricingKey.GetUniqueFieldNames(New PricingKey.PricingKeyOptions()).ToArray
            Dim updates As New List(Of DataRow)
            For Each grp In sourceTable.AsEnumerable.GroupBy(Function(dr) BusinessObjects.Util.GroupData(dr, uniqueFields))
                ' Finds the row with the highest PaymentInvoiceId in the key group. Because the
                ' comparison is strict, the first row wins ties, and every row sharing that id is
                ' kept below.
                Dim maxPaymentInvoiceId As DataRow = grp.First
                For Each gr In grp
                    If gr.NzInt("PaymentInvoiceId") > maxPaymentInvoiceId.NzInt("PaymentInvoiceId") Then maxPaymentInvoiceId = gr
                Next
                ' now deal with PaidToDate
                Dim localFirstGroupLine As DataRow = Nothing
                ' All lines of the latest invoice are copied. Lines from older invoices are
                ' dropped, but their Advanced still counts in the group sum.
                For Each gr In grp.Where(Function(dr) dr.NzInt("PaymentInvoiceId") = maxPaymentInvoiceId.NzInt("PaymentInvoiceId"))
                    Dim newRow As DataRow = ds.NewRow
                    ' Marks the first copied line as the one that carries the group's Advanced and
                    ' PaymentDue totals, so each total appears once and sums over the result are
                    ' not multiplied.
                    If localFirstGroupLine Is Nothing Then localFirstGroupLine = gr
                    For Each oldValue In BusinessObjects.Util.ZipColumnsAndValues(gr)
                        ' handle columns that are group totals
                        If {"Advanced", "PaymentDue"}.Contains(oldValue.Item1.ColumnName) Then
                            ' The totals are written while visiting the Advanced column. When the
                            ' PaymentDue column is visited on the same row nothing is written, so
                            ' the value set here stays.
                            If localFirstGroupLine Is gr Then
                                If oldValue.Item1.ColumnName = "Advanced" Then
                                    newRow("Advanced") = grp.Sum(Function(dr) dr.NzDec("Advanced"))
                                    ' PaymentDue reads SalesActual from the new row, so it relies
                                    ' on SalesActual having been copied already, which means
                                    ' SalesActual must come before Advanced in column order.
                                    newRow("PaymentDue") = newRow.NzDec("SalesActual") - newRow.NzDec("Advanced")
                                End If
                            Else
                                ' The other lines of the latest invoice get zero for both totals,
                                ' so the totals are not counted twice.
                                newRow("Advanced") = 0D
                                newRow("PaymentDue") = 0D
                            End If
                        Else
                            newRow(oldValue.Item1.ColumnName) = oldValue.Item2
                        End If
                    Next
                    updates.Add(newRow)
                Next
            Next
            ' New rows are built detached and added only after all groups are done, so the
            ' enumerations above only ever read the source table.
            updates.ForEach(Sub(dr) ds.Rows.Add(dr))
            Return ds
        End Function
        ''' <summary>
        ''' Loads the cost rows for the accounts named in the caller's filters. Only
        ''' PaymentAccountId filters are kept; if there are none, the costs view gets an empty
        ''' filter list.
        ''' </summary>
        Private Shared Function FetchPaymentAccountCosts(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal fargs As IFilterArguments) As DataTable
            ' first get the costs applicable to this account(s)
            Dim subFilterParameters = fargs.FilterParameters.Where(Function(fp) fp.FieldName = "PaymentAccountId").ToList.DeepCopy
            ' The kept filters are given the costs view as their table name, so the generated
            ' condition refers to that view's columns.
            For Each fp In subFilterParameters
                fp.TableName = "vw_PaymentAccountSummaryCosts"
            Next
            Dim args As New vw_PaymentAccountSummaryCosts.FilterArguments
            args.FilterParameters = subFilterParameters
            Return New vw_PaymentAccountSummaryCosts(sysArgs, dbTrans).ListAsDataTable(args)
        End Function
        ''' <summary>
        ''' Writes the account costs onto each row of dataSource in place and returns the same
        ''' table. A row with no matching cost rows, or none under CharacteristicParentId 7, is left
        ''' unchanged.
        ''' </summary>
        Private Shared Function ApplyPaymentAccountCosts(ByVal dataSource As DataTable, ByVal costLookup As ILookup(Of String, DataRow), ByVal decimalPoints As Integer) As DataTable
            ' no we have the costs, apply them to the 'dataSource'
            For Each dr As DataRow In dataSource.Rows
                ' A key missing from the lookup yields an empty sequence, so such rows skip the
                ' cost loop.
                Dim costs As IEnumerable(Of DataRow) = costLookup(BusinessObjects.Util.GroupData(dr, CostLookupFields))

                ' TotalPaymentAccountCosts
                ' PaymentAccountCostPerUnit
                ' PaymentAccountCostPerTCE
                ' UnitPrice

                For Each costGrp In costs.GroupBy(Function(gr) gr.NzInt("CharacteristicParentId"))
                    Dim charId As Integer = costGrp.Key
                    If charId = 7 Then
                        Dim qty As Decimal = dr.NzDec("SoldUnitsUnrounded")
                        Dim tce As Decimal = dr.NzDec("SoldTceUnrounded")
                        Dim weight = dr.NzDec("SoldWeightUnrounded")

                        Dim rateBase As Decimal = 0.0
                        ' One rate base serves the whole cost group. Each cost row sets it from
                        ' its charge method's unit type, so the last row with a Kgs, Tces or Units
                        ' method decides it; a group with none of these keeps 0.
                        For Each costRow In costGrp
                            Select Case ChargeMethod.GetUnitType(costRow.NzInt("ChargeMethodId"))
                                Case ChargeMethod.UnitType.Kgs
                                    rateBase = weight
                                Case ChargeMethod.UnitType.Tces
                                    rateBase = tce
                                Case ChargeMethod.UnitType.Units
                                    rateBase = qty
                            End Select
                        Next
                        ' UnitCharge is the plain sum of the group's rates, rounded to the
                        ' registry's decimal places.
                        Dim unitAmount As Decimal = Math.Round(costGrp.Sum(Function(gr) gr.NzDec("Rate")), decimalPoints)
                        ' Each rate is multiplied by the shared rate base before summing, then
                        ' rounded. For example, rates 0.10 and 0.05 with a Kgs base of 200 give a
                        ' cost of 30.00. With 40 units and 20 TCE, the per unit cost is 0.75, the
                        ' per TCE cost is 1.5 and UnitCharge is 0.15.
                        Dim cost As Decimal = Math.Round(costGrp.Sum(Function(gr) gr.NzDec("Rate") * rateBase), decimalPoints)
                        ' Must be read before PaymentAccountCostPerUnit is overwritten below,
                        ' because the UnitPrice adjustment needs the old value.
                        Dim addedCostPerUnit As Decimal = dr.NzDec("PaymentAccountCostPerUnit")
                        dr("TotalPaymentAccountCosts") = cost
                        ' The per unit and per TCE costs are not rounded, and each keeps its old
                        ' value when its divisor is zero, which also avoids dividing by zero.
                        If qty <> Decimal.Zero Then dr("PaymentAccountCostPerUnit") = cost / qty
                        If tce <> Decimal.Zero Then dr("PaymentAccountCostPerTCE") = cost / tce
                        If qty <> Decimal.Zero Then
                            ' This adds to the UnitPrice already on the row. A row carried from an
                            ' earlier payment of the group already holds that payment's cost per
                            ' unit, so it is taken off first and the cost is added only once.
                            ' UnitPrice is not created by AddRequiredColumns, so it must already
                            ' come from the view.
                            dr("UnitPrice") += cost / qty - addedCostPerUnit
                        Else
                            ' With no units sold, the unit price is set to zero instead of
                            ' adjusted.
                            dr("UnitPrice") = 0D
                        End If
                        dr("UnitCharge") = unitAmount
                    End If
                Next
            Next
            ' The table comes back already updated, so the caller's assignment keeps the same
            ' reference.
            Return dataSource
        End Function
#End Region
#Region " Fetch Data "
        ''' <summary>
        ''' Lists the payments whose summaries feed the pivot report. These are every snapshot
        ''' payment with at least one invoice, plus non-internal payments with PaymentStatusId 2
        ''' that are dated after the latest snapshot of their group and not after the current time.
        ''' A group with no snapshot has a null latest date, so none of its later payments qualify.
        ''' UNION leaves one row per payment, group and account.
        ''' </summary>
        Private Shared Function FetchRequiredPayments(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction) As DataTable
            Dim s As String = "
                    SELECT 
                        PaymentAccountPayment.PaymentAccountPaymentId,
                        PaymentAccountPayment.PaymentGroupId,
						PaymentInvoice.PaymentAccountId
                    FROM PaymentAccountPayment
					INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                    WHERE  (IsSnapshot = 1)
					GROUP BY
					    PaymentAccountPayment.PaymentAccountPaymentId,
                        PaymentAccountPayment.PaymentGroupId,
						PaymentInvoice.PaymentAccountId

                    UNION

                    -- get any payments created after the snapshots
                    SELECT 
						PaymentAccountPayment.PaymentAccountPaymentId,
                        PaymentAccountPayment.PaymentGroupId,
						PaymentInvoice.PaymentAccountId
                    FROM PaymentAccountPayment
					INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                    WHERE (IsInternal = 0) AND (PaymentAccountPayment.PaymentAccountPaymentId NOT IN(
		                    SELECT snapshots.PaymentAccountPaymentId
		                    FROM PaymentAccountPayment snapshots
		                    WHERE (IsSnapshot = 1)
	                    ) AND
						PaymentAccountPayment.PaymentDate > (SELECT MAX(snapshots.PaymentDate)
		                    FROM PaymentAccountPayment snapshots
		                    WHERE (IsSnapshot = 1) AND PaymentAccountPayment.PaymentGroupId = snapshots.PaymentGroupId)
						AND PaymentDate <= GETDATE() AND PaymentStatusId = 2
                    )
                "
            ' The SQL runs as written, with no generated filter clause, so the caller's filters do
            ' not limit which payments are listed; they only narrow the per-payment view queries.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, Nothing, s)
                Return Data.ExecuteDataTable(sysArgs, dbTrans, cmd)
            End Using
        End Function
        ''' <summary>
        ''' Adds the four cost columns, defaulting to 0, that ApplyPaymentAccountCosts fills. It
        ''' runs before the merge so the new payment's table and the carried rows share these
        ''' columns.
        ''' </summary>
        Private Shared Sub AddRequiredColumns(ByRef dataSource As DataTable)
            ' add tce amounts
            dataSource.AddColumn(Of Decimal)("TotalPaymentAccountCosts", 0)
            dataSource.AddColumn(Of Decimal)("PaymentAccountCostPerUnit", 0)
            dataSource.AddColumn(Of Decimal)("PaymentAccountCostPerTCE", 0)
            dataSource.AddColumn(Of Decimal)("UnitCharge", 0)
        End Sub
        ''' <summary>
        ''' Key fields shared by the cost lookup and the per-row probe; both views must expose every
        ''' one of these columns for a summary row to find its costs.
        ''' </summary>
        Private Shared _CostLookupFields As Object = New String() {"PlantingId", "PaymentAccountId", "FreightChargeTypeId", "ProductId", "InwardsReceiptId", "PickTypeId", "DespatchId", "HarvestDate", "PackedDate"}
        Private Shared Property CostLookupFields As Object
            Get
                Return _CostLookupFields
            End Get
            Set(ByVal value As Object)
                _CostLookupFields = value
            End Set
        End Property
        ''' <summary>
        ''' Builds the printed account summary in one SQL batch. A temporary table holds the same
        ''' recent payments that FetchRequiredPayments selects. The CTE picks the highest invoice id
        ''' among those payments for each account, planting, freight charge type and receipt,
        ''' ignoring lines whose amounts are all zero. The inner query totals those invoices' lines
        ''' along with their descriptive fields, and the outer query applies the caller's filters
        ''' and totals again at supplier, planting and account level.
        ''' </summary>
        Public Shared Function FetchPrintedAccountSummaryDataSource(sysArgs As ISystemArguments, dbTrans As System.Data.Common.DbTransaction, fargs As IFilterArguments) As DataTable

            ' Every filter is pointed at alias t, the inner derived table, because the generated
            ' condition is placed directly after it; filters may therefore use any inner column,
            ' such as GradeId or SupplierModuleId.
            fargs.FilterParameters.ForEach(Sub(fp) fp.TableName = "t")

            ' Advanced takes PaidToDate for snapshot payments and Total plus PaidToDate otherwise,
            ' and Type is RET for FreightChargeTypeId 2 and blank otherwise. The temporary table
            ' is dropped first if it survives from an earlier run on the connection, and dropped
            ' again at the end.
            Dim tableSql As String = String.Format("
                If object_id('tempdb..#tmp_RecentPayments') is not null drop table #tmp_RecentPayments
                SELECT t.*
                INTO #tmp_RecentPayments
                FROM (
	                -- get snapshot payments
	                SELECT 
		                PaymentAccountPayment.PaymentAccountPaymentId
	                FROM PaymentAccountPayment
	                INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
	                WHERE  (IsSnapshot = 1)
	                GROUP BY
		                PaymentAccountPayment.PaymentAccountPaymentId

	                UNION

	                -- get any payments created after the snapshots
	                SELECT 
		                PaymentAccountPayment.PaymentAccountPaymentId
	                FROM PaymentAccountPayment
	                INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
	                WHERE (IsInternal = 0) AND (PaymentAccountPayment.PaymentAccountPaymentId NOT IN(
			                SELECT snapshots.PaymentAccountPaymentId
			                FROM PaymentAccountPayment snapshots
			                WHERE (IsSnapshot = 1)
		                ) AND
		                PaymentAccountPayment.PaymentDate > (SELECT MAX(snapshots.PaymentDate)
			                FROM PaymentAccountPayment snapshots
			                WHERE (IsSnapshot = 1) AND PaymentAccountPayment.PaymentGroupId = snapshots.PaymentGroupId)
		                AND PaymentDate <= GETDATE() AND PaymentStatusId = 2
	                )
                ) t;

                WITH CTE_KeyFields AS (
                SELECT
	                MAX(PaymentInvoice.PaymentInvoiceId) AS PaymentInvoiceId,
	                PaymentInvoice.PaymentAccountId,
	                PaymentInvoiceLine.PlantingId,
	                PaymentInvoiceLine.FreightChargeTypeId,
	                PaymentInvoiceLine.InwardsReceiptId
                FROM PaymentInvoice
	                INNER JOIN PaymentInvoiceLine ON PaymentInvoiceLine.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId
                WHERE 
	                PaymentInvoice.PaymentAccountPaymentId IN (SELECT PaymentAccountPaymentId FROM #tmp_RecentPayments)
	                AND NOT(PaymentInvoiceLine.ReceivedTce = 0 AND PaymentInvoiceLine.SoldTceUnrounded = 0 AND PaymentInvoiceLine.Total = 0 AND PaymentInvoiceLine.SalesTotal = 0 AND PaymentInvoiceLine.SubsidyAmount = 0 AND PaymentInvoiceLine.PaidToDate = 0)
                GROUP BY 	
	                PaymentInvoice.PaymentAccountId,
	                PaymentInvoiceLine.PlantingId,
	                PaymentInvoiceLine.FreightChargeTypeId,
	                PaymentInvoiceLine.InwardsReceiptId
                )
                SELECT
                    t.SupplierId,
	                t.SupplierCode,
	                t.SupplierDescription,
	                t.PlantingCode,
	                t.VarietyCode,
	                t.VarietyDescription,
                    t.SubVarietyId,
	                t.SubVarietyCode,
	                t.SubVarietyDescription,
	                t.SeasonCode,
	                t.PaymentAccountCode,
	                t.PaymentAccountDescription,
	                t.SupplierModuleCode,
	                t.SupplierModuleDescription,
	                t.PaymentAccountId,
	                t.[Type],
                    t.ProduceId,
                    t.ProduceCode,
                    t.ProduceDescription,
                    t.VarietyId,
                    t.PlantingId,
                    SUM(t.ReceivedTce) AS ReceivedTce,
                    SUM(t.SoldTce) AS SoldTce,
                    SUM(t.SalesTotal) AS SalesTotal,
                    SUM(t.PaidToDate) AS PaidToDate,
                    SUM(t.Advanced) AS Advanced,
                    t.SeasonId
                FROM (
                SELECT
                    Supplier.SupplierId,
	                Supplier.SupplierCode,
	                Supplier.SupplierDescription,
	                Planting.PlantingCode,
	                Variety.VarietyCode,
	                Variety.VarietyDescription,
                    SubVariety.SubVarietyId,
	                SubVariety.SubVarietyCode,
	                SubVariety.SubVarietyDescription,
                    Season.SeasonId,
	                Season.SeasonCode,
	                PaymentAccount.PaymentAccountCode,
	                PaymentAccount.PaymentAccountDescription,
                    SupplierModule.SupplierModuleId,
	                SupplierModule.SupplierModuleCode,
	                SupplierModule.SupplierModuleDescription,
	                md.PlantingId,
	                md.PaymentAccountId,
	                (CASE WHEN md.FreightChargeTypeId = 2 THEN 'RET' ELSE '' END) AS [Type],
                    Produce.ProduceId,
                    Produce.ProduceCode,
                    Produce.ProduceDescription,
                    Variety.VarietyId,
                    Product.GradeId,
                    Despatch.DespatchDate,
                    InwardsReceipt.ReceiptedDate,
                    PaymentInvoiceLine.PackedDate,
	                SUM(PaymentInvoiceLine.ReceivedTce) AS [ReceivedTce],
	                SUM(PaymentInvoiceLine.SoldTce) AS [SoldTce],
	                SUM(PaymentInvoiceLine.SalesTotal) AS SalesTotal,
	                SUM(PaymentInvoiceLine.PaidToDate) AS [PaidToDate],
	                SUM((CASE WHEN PaymentAccountPayment.IsSnapshot = 1 THEN PaymentInvoiceLine.PaidToDate ELSE PaymentInvoiceLine.Total + PaymentInvoiceLine.PaidToDate END)) AS [Advanced]
                FROM CTE_KeyFields md
	                INNER JOIN PaymentInvoiceLine ON md.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId AND md.PlantingId = PaymentInvoiceLine.PlantingId AND md.InwardsReceiptId = PaymentInvoiceLine.InwardsReceiptId AND md.FreightChargeTypeId = PaymentInvoiceLine.FreightChargeTypeId
	                INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentInvoiceId = md.PaymentInvoiceId
	                INNER JOIN PaymentAccount ON PaymentAccount.PaymentAccountId = md.PaymentAccountId
	                INNER JOIN PaymentAccountPayment ON PaymentAccountPayment.PaymentAccountPaymentId = PaymentInvoice.PaymentAccountPaymentId AND PaymentAccountPayment.PaymentGroupId = PaymentAccount.PaymentGroupId
	                INNER JOIN Planting ON Planting.PlantingId = md.PlantingId
	                INNER JOIN SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
	                INNER JOIN Supplier ON Supplier.SupplierId = SupplierModule.SupplierId
	                INNER JOIN Variety ON Variety.VarietyId = Planting.VarietyId
	                INNER JOIN SubVariety ON SubVariety.SubVarietyId = Planting.SubVarietyId
	                INNER JOIN Season ON Season.SeasonId = Planting.SeasonId
	                INNER JOIN Product ON Product.ProductId = PaymentInvoiceLine.ProductId
	                INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = md.InwardsReceiptId
	                INNER JOIN Despatch ON Despatch.DespatchId = PaymentInvoiceLine.DespatchId
                    INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId
                GROUP BY
                    Supplier.SupplierId,
	                Supplier.SupplierCode,
	                Supplier.SupplierDescription,
	                Planting.PlantingCode,
	                Variety.VarietyCode,
	                Variety.VarietyDescription,
                    SubVariety.SubVarietyId,
	                SubVariety.SubVarietyCode,
	                SubVariety.SubVarietyDescription,
	                Season.SeasonCode,
	                PaymentAccount.PaymentAccountCode,
	                PaymentAccount.PaymentAccountDescription,
                    SupplierModule.SupplierModuleId,
	                SupplierModule.SupplierModuleCode,
	                SupplierModule.SupplierModuleDescription,
	                md.PlantingId,
	                md.PaymentAccountId,
	                (CASE WHEN md.FreightChargeTypeId = 2 THEN 'RET' ELSE '' END),
                    Produce.ProduceId,
                    Produce.ProduceCode,
                    Produce.ProduceDescription,
                    Variety.VarietyId,
                    Product.GradeId,
                    Despatch.DespatchDate,
                    InwardsReceipt.ReceiptedDate,
                    PaymentInvoiceLine.PackedDate,
                    Season.SeasonId
                ) t
                {0}
                GROUP BY
                    t.SupplierId,
	                t.SupplierCode,
	                t.SupplierDescription,
	                t.PlantingCode,
	                t.VarietyCode,
	                t.VarietyDescription,
                    t.SubVarietyId,
	                t.SubVarietyCode,
	                t.SubVarietyDescription,
	                t.SeasonCode,
	                t.PaymentAccountCode,
	                t.PaymentAccountDescription,
	                t.SupplierModuleCode,
	                t.SupplierModuleDescription,
	                t.PaymentAccountId,
	                t.[Type],
                    t.ProduceId,
                    t.ProduceCode,
                    t.ProduceDescription,
                    t.VarietyId,
                    t.PlantingId,
                    t.SeasonId

                DROP TABLE #tmp_RecentPayments;
                ", Data.CreateWhereFromArrayList(fargs))


            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(sysArgs, dbTrans, fargs, tableSql, String.Empty, String.Empty, String.Empty)
                ' The batch can run long, so the timeout is raised to 300 seconds.
                cmd.CommandTimeout = 300
                Return Data.ExecuteDataTable(sysArgs, dbTrans, cmd)
            End Using
        End Function
#End Region
    End Class
End Namespace
