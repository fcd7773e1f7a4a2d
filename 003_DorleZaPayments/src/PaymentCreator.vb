' Builds, reverses and deletes grower payment invoices and their lines, always inside a database
' transaction supplied by the caller. Snapshot creation replaces the internal payment record for
' each payment group, reads pricing rows from a pricing provider, and bulk-inserts one invoice per
' payment account with one line per pricing row. Reversal finds earlier lines that no longer match
' current pack or despatch data. It copies them as zero-valued lines onto the current payment's
' invoices and points each original at its copy through OverridePaymentInvoiceLineId. Deleting a
' payment first resets those pointers to -1. Every method passes the same sysArgs and dbTrans
' along, and invoice numbers come from a registry counter.
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces.Structures
Imports DorleZa.RegistryWrappers
Imports System.Data.Common

''' <summary>
''' Holds only Shared functions. Each public one reports failure through its returned IMethodResult
''' or ReturnValue, with its Catch blocks turning exceptions into results.
''' </summary>
Public Class PaymentCreator

#Region " Reverse Invoice Lines "

    ''' <summary>
    ''' Groups the outdated lines by PaymentAccountId, finds or creates this payment's invoice for
    ''' each account, and inserts one zero-valued copy per outdated line. It then marks the original
    ''' as overridden by that copy. For example, outdated rows for accounts 7, 7 and 9 give two
    ''' invoices: one with two new lines and one with one new line. An outdated line is one that
    ''' FetchOutdatedPaymentInvoiceLines still returns.
    ''' </summary>
    Public Shared Function ReversePaymentInvoiceLines(sysArgs As ISystemArguments, dbTrans As DbTransaction, payment As PaymentAccountPayment) As IMethodResult
        Dim ivr = FetchOutdatedPaymentInvoiceLines(sysArgs, dbTrans, payment)
        ' This check sits outside the Try, so a failed fetch leaves the method as an exception
        ' instead of a returned result.
        ivr.Result.ThrowIfError()
        Dim pilData = ivr.Value
        Try
            ' One line object is reused for every insert, and AddNew starts a fresh record on each
            ' pass.
            Dim pil As New PaymentInvoiceLine(sysArgs, dbTrans)
            For Each grInvoice In pilData.AsEnumerable.GroupBy(Function(gr) gr.NzInt("PaymentAccountId"))
                Dim paymentInvoice As New PaymentInvoice(sysArgs, dbTrans)
                With paymentInvoice
                    Dim args As New PaymentInvoice.FilterArguments()
                    args.PaymentAccountPaymentId = payment.ID
                    args.PaymentAccountId = grInvoice.Key
                    ' Reuses this payment's existing invoice for the account when one opens.
                    ' Otherwise it builds a new one from the first outdated row, leaving out that
                    ' row's PaymentInvoiceId. The new invoice is dated at the start of today and
                    ' gets the next registry invoice number.
                    If .OpenRecordByFilterArguments(args).IsSuccessful = False Then
                        .PopulatePropertiesFromDataRow(grInvoice.First, "PaymentInvoiceId")
                        .PaymentAccountPaymentId = payment.ID
                        .InvoiceDate = Now.StartOfDay
                        .InvoiceNumber = GenerateInvoiceNumber(sysArgs)
                        .SaveRecord.ThrowIfError()
                    End If
                End With
                For Each drLine In grInvoice
                    ' The row has the PaymentInvoiceLine schema. Only query columns that also
                    ' exist there are copied, so extras such as PaymentRunId, PaymentTypeId and
                    ' PaymentGroupId are dropped.
                    Dim dr As DataRow = pil.CreateDataRow
                    pil.AddNew()
                    For Each column In BusinessObjects.Util.ZipColumnsAndValues(drLine)
                        If dr.Table.Columns.Contains(column.Item1.ColumnName) Then
                            dr.Item(column.Item1.ColumnName) = column.Item2
                        End If
                    Next
                    ' Moves the copy onto the current payment's invoice. Identifying columns such
                    ' as PlantingId, InwardsReceiptId, DespatchId and FreightChargeTypeId keep the
                    ' old line's values.
                    dr.Item("PaymentInvoiceId") = CInt(paymentInvoice.ID)
                    ' Every measure listed here is zeroed. That makes SoldTce + ReceivedTce +
                    ' Total equal 0, so the fetch query's "<> 0" test never returns these new
                    ' lines as outdated later.
                    dr.Item("Quantity") = Decimal.Zero
                    dr.Item("SoldUnits") = Decimal.Zero
                    dr.Item("SoldTce") = Decimal.Zero
                    dr.Item("SoldUnitsUnrounded") = Decimal.Zero
                    dr.Item("SoldTceUnrounded") = Decimal.Zero
                    dr.Item("TotalUnits") = Decimal.Zero
                    dr.Item("ReceivedTce") = Decimal.Zero
                    dr.Item("SoldWeight") = Decimal.Zero
                    dr.Item("SoldWeightUnrounded") = Decimal.Zero
                    dr.Item("ReceivedWeight") = Decimal.Zero
                    dr.Item("AvailableToPay") = Decimal.Zero
                    dr.Item("PaymentDue") = Decimal.Zero
                    dr.Item("SalesTotal") = Decimal.Zero
                    dr.Item("GrossSales") = Decimal.Zero
                    dr.Item("GrossLessDespatchCosts") = Decimal.Zero
                    dr.Item("Rate") = Decimal.Zero
                    dr.Item("Total") = Decimal.Zero
                    dr.Item("PaidToDate") = Decimal.Zero

                    ' The key, creation-time and concurrency columns are named here as exclusions,
                    ' the same pattern used when the invoice is populated above.
                    pil.PopulatePropertiesFromDataRow(dr, "PaymentInvoiceLineId", "CreatedDateTime", "ConcurTimeStamp")
                    ' Both checks are switched off for these zero-valued lines before saving.
                    pil.ValidateQuantity = False
                    pil.ValidateFruitPerPack = False
                    pil.SaveRecord().ThrowIfError()

                    ' update invoice line
                    Dim updateFields As BulkUpdateField() = {New BulkUpdateField("OverridePaymentInvoiceLineId", CInt(pil.ID))}
                    ' Points the original line at the copy just saved. Once
                    ' OverridePaymentInvoiceLineId is positive, the fetch's "<= 0" filter skips
                    ' that line, so a later run does not reverse it again.
                    Dim bl = New PaymentInvoiceLine(sysArgs, dbTrans)
                    bl.BulkUpdateFields(New List(Of Integer) From {drLine.NzInt("PaymentInvoiceLineId")}, True, updateFields).ThrowIfError()
                Next
            Next

        Catch ex As MethodResultException
            ' Records saved earlier in this loop through dbTrans are not undone here when a later
            ' step fails.
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Returns the invoice lines in the payment's group, dated on or before the payment, that are
    ''' not yet overridden and are not all zero. A line qualifies when its account, inwards receipt
    ''' and planting no longer appear together in any pack. It also qualifies when its despatch and
    ''' freight charge type no longer match the current despatch data.
    ''' </summary>
    Private Shared Function FetchOutdatedPaymentInvoiceLines(sysArgs As ISystemArguments, dbTrans As DbTransaction, payment As PaymentAccountPayment) As ReturnValue(Of DataTable)
        Try
            Dim papArgs As New PaymentAccountPayment.FilterArguments()
            Dim plantingArgs As New Planting.FilterArguments()
            Dim inwardsArgs As New InwardsReceipt.FilterArguments()
            Dim accountArgs As New PaymentAccount.FilterArguments()
            papArgs.Clear()
            plantingArgs.Clear()
            inwardsArgs.Clear()
            accountArgs.Clear()
            ' The "<=" indexer keeps payments on or before this payment's date, so earlier
            ' payments in the same group are included.
            papArgs.PaymentDate("<=") = payment.PaymentDate
            papArgs.PaymentGroupId = payment.PaymentGroupId
            ' The account filter's IncludeInwardsReceipts flag is set only for Received payments
            ' and left at its default otherwise.
            If payment.PaymentTypeId = PaymentType.PaymentTypeIndex.Received Then
                accountArgs.IncludeInwardsReceipts = True
            End If
            Dim sql As String
            With plantingArgs
                ' A zero filter value means no restriction. Each non-zero season, produce,
                ' sub-variety, variety or supplier value narrows the lines returned.
                If payment.FilterPlantingSeasonId <> 0 Then
                    .SeasonId = payment.FilterPlantingSeasonId
                End If
                If payment.FilterProduceId <> 0 Then
                    .ProduceId = payment.FilterProduceId
                End If
                If payment.FilterSubVarietyId <> 0 Then
                    .SubVarietyId = payment.FilterSubVarietyId
                End If
                If payment.FilterVarietyId <> 0 Then
                    .VarietyId = payment.FilterVarietyId
                End If
            End With
            If payment.FilterSupplierId <> 0 Then
                inwardsArgs.SupplierId = payment.FilterSupplierId
            End If
            ' All four filter sets are merged into papArgs, which supplies both the WHERE clause
            ' text and the command built from it.
            papArgs.MergeFilterArgs(plantingArgs)
            papArgs.MergeFilterArgs(inwardsArgs)
            papArgs.MergeFilterArgs(accountArgs)

            ' The temp table holds the distinct (account, receipt, planting) triples that current
            ' packs support. The CTE reduces each despatch's freight type to either 2 or -1,
            ' matching how line FreightChargeTypeId is compared. The text after {0} begins with
            ' AND, so it relies on the generated clause already containing WHERE and at least one
            ' condition.
            sql = String.Format("

                IF EXISTS (SELECT * FROM tempdb.sys.all_objects WHERE object_id = OBJECT_ID('tempdb..#tmp_InwardsDetails') AND type in (N'U'))
                BEGIN
                DROP TABLE #tmp_InwardsDetails
                END;

                CREATE TABLE #tmp_InwardsDetails (
	                PaymentAccountId int,
	                InwardsReceiptId int,
	                PlantingId int
                );

                INSERT INTO #tmp_InwardsDetails
                SELECT DISTINCT
                    Pack.PaymentAccountId,
	                InwardsReceiptPack.InwardsReceiptId,
	                Pack.PlantingId
                FROM
	                InwardsReceiptPack
                    INNER JOIN Pack ON InwardsReceiptPack.PackId = Pack.PackID;


                WITH CTE_DespatchDetails AS (
	                SELECT 
		                DespatchId, 
		                (CASE WHEN FreightCharge.FreightChargeTypeId = 2 THEN 2 ELSE -1 END) AS FreightChargeTypeId
	                FROM Despatch
	                INNER JOIN FreightCharge ON FreightCharge.FreightChargeId = Despatch.FreightChargeId
	                GROUP BY
		                DespatchId,
		                (CASE WHEN FreightCharge.FreightChargeTypeId = 2 THEN 2 ELSE -1 END)
                )
                SELECT
	                dbo.PaymentInvoice.PaymentAccountId, dbo.PaymentInvoiceLine.InwardsReceiptId, dbo.PaymentInvoiceLine.PlantingId, dbo.PaymentInvoiceLine.PaymentInvoiceLineId,
                    dbo.PaymentInvoiceLine.FreightChargeTypeId, dbo.PaymentAccountPayment.PaymentRunId, dbo.PaymentAccountPayment.PaymentTypeId, dbo.PaymentAccountPayment.PaymentGroupId, dbo.PaymentInvoiceLine.Rate, 
                    dbo.PaymentInvoiceLine.Quantity, dbo.PaymentInvoiceLine.Total, dbo.PaymentInvoiceLine.ProductId, dbo.PaymentInvoiceLine.TotalUnits, dbo.PaymentInvoiceLine.SalesTotal, dbo.PaymentInvoiceLine.SalesActual, 
                    dbo.PaymentInvoiceLine.PaidToDate, dbo.PaymentInvoiceLine.PaymentDue, dbo.PaymentInvoiceLine.AvailableToPay, dbo.PaymentInvoiceLine.SoldTce, dbo.PaymentInvoiceLine.PickTypeId, 
                    dbo.PaymentInvoiceLine.ReceivedTce, dbo.PaymentInvoiceLine.ReceivedWeight, dbo.PaymentInvoiceLine.SoldUnits, dbo.PaymentInvoiceLine.GrossSales, dbo.PaymentInvoiceLine.SoldWeight, 
                    dbo.PaymentInvoiceLine.DespatchId, dbo.PaymentInvoiceLine.HarvestDate, dbo.PaymentInvoiceLine.PackedDate, dbo.PaymentInvoiceLine.GrossLessDespatchCosts
                FROM
                    PaymentInvoiceLine
                    INNER JOIN PaymentInvoice ON PaymentInvoiceLine.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId
	                INNER JOIN PaymentAccountPayment ON PaymentAccountPayment.PaymentAccountPaymentId = PaymentInvoice.PaymentAccountPaymentId
					INNER JOIN Planting ON PaymentInvoiceLine.PlantingId = Planting.PlantingId
                    INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId  
                    INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = PaymentInvoiceLine.InwardsReceiptId
                    INNER JOIN PaymentAccount ON PaymentAccount.PaymentAccountId = PaymentInvoice.PaymentAccountId
		        {0}
	                AND PaymentInvoiceLine.OverridePaymentInvoiceLineId <= 0 
                    AND (SoldTce + ReceivedTce + Total <> 0)
                    AND 	
                    (NOT EXISTS(
		                SELECT DISTINCT
                            #tmp_InwardsDetails.PlantingID
                        FROM
			                #tmp_InwardsDetails
		                WHERE 
			                PaymentInvoice.PaymentAccountId = #tmp_InwardsDetails.PaymentAccountId AND 
			                PaymentInvoiceLine.InwardsReceiptId = #tmp_InwardsDetails.InwardsReceiptId AND 
			                PaymentInvoiceLine.PlantingId = #tmp_InwardsDetails.PlantingId
	                )
	                OR(
		                NOT EXISTS(
		                SELECT DISTINCT CTE_DespatchDetails.DespatchId
		                FROM CTE_DespatchDetails 
		                WHERE 
			                PaymentInvoiceLine.DespatchId = CTE_DespatchDetails.DespatchId AND
			                PaymentInvoiceLine.FreightChargeTypeId = CTE_DespatchDetails.FreightChargeTypeId
	                )));

                DROP TABLE #tmp_InwardsDetails;
            ", Data.CreateWhereFromArrayList(papArgs))

            ' The timeout is 300 seconds because the query scans every invoice line in the group's
            ' history.
            Using cmd = Torvovia.Core.Data.CreateCommand(
                    sysArgs,
                    dbTrans,
                    papArgs,
                    sql,
                    String.Empty,
                    String.Empty,
                    String.Empty)
                cmd.CommandTimeout = 5 * 60
                Return New ReturnValue(Of DataTable)(Data.ExecuteDataTable(sysArgs, dbTrans, cmd))
            End Using
        Catch ex As Exception
            Return New ReturnValue(Of DataTable)(ex)
        End Try
    End Function

#End Region

#Region "Create Payment Snapshot snapshot"

    ''' <summary>
    ''' Collects every PaymentGroupId greater than 0 and snapshots them all through the list
    ''' overload. With no groups, the loop there does nothing and the call succeeds.
    ''' </summary>
    Public Shared Function CreatePaymentSnapshot(sysArgs As ISystemArguments, dbTrans As DbTransaction) As IMethodResult
        Dim retVal As IMethodResult
        Try
            Dim args As New PaymentGroup.FilterArguments
            args.Id(">") = 0
            Dim paymentGroupIds = RadQueryBuilderUtils.BuildQuery(New PaymentGroup(sysArgs, dbTrans)) _
                                                      .Select(Of PaymentGroup)("PaymentGroupId") _
                                                      .ExecuteToList(Of Integer)(0, args, True)

            retVal = CreatePaymentSnapshot(sysArgs, dbTrans, paymentGroupIds)

        Catch ex As MethodResultException
            retVal = ex.MethodResult
        Catch ex As Exception
            retVal = New MethodResult(ex)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' For each group in turn, it replaces the group's internal snapshot payment and fetches that
    ''' group's pricing rows. It then writes invoices and lines for the group. It stops at the first
    ''' failure, and groups already processed keep their writes in dbTrans. An empty list returns
    ''' success.
    ''' </summary>
    Public Shared Function CreatePaymentSnapshot(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentGroupIds As List(Of Integer)) As IMethodResult
        Try
            Dim collPayments As New List(Of PaymentAccountPayment)
            For Each paymentGroupId As Integer In paymentGroupIds
                ' Passing True deletes any previous internal snapshot record for the group, so
                ' each group has a single current snapshot payment.
                Dim irPayment = GetInternalPaymentAccountPayment(sysArgs, dbTrans, paymentGroupId, True)
                If irPayment.Result.IsSuccessful = False Then
                    ' Returns at once, so the remaining groups are not processed.
                    Return irPayment.Result
                End If
                Dim payment = irPayment.Value
                ' reprocess payment accounts
                ' build pricing query
                Dim provider As New PaymentPricingDataProvider(sysArgs, dbTrans, payment.ID)
                Dim args As New vw_PaymentPricingReceived.FilterArguments()
                args.PaymentGroupId = paymentGroupId

                Dim pricingDataSource As DataTable = provider.FetchPricingDataSource(args)
                Dim result = CreatePaymentUsingTransaction(sysArgs, dbTrans, payment, pricingDataSource)
                ' The failure is rethrown with a prefixed message and comes back to the caller
                ' through the MethodResultException Catch.
                result.ThrowIfError($"Error reprocessing payment information: {result.ErrorMessage}")
            Next
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

#Region " Create Invoice Lines "

    ''' <summary>
    ''' Saves one PaymentInvoice per distinct PaymentAccountId in the pricing rows, one at a time.
    ''' Their lines are collected in the bulk helper's in-memory table and written in a single bulk
    ''' insert at the end. If that insert fails, the invoices already saved remain in dbTrans.
    ''' </summary>
    Public Shared Function CreatePaymentUsingTransaction(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentAccountPayment As PaymentAccountPayment, pricingDataSource As DataTable) As IMethodResult
        Try
            Dim insertHelper As New BulkInsertHelper(sysArgs, dbTrans, Nothing)

            ' Registers PaymentInvoiceLine with the helper. InsertTable then hands back that
            ' registered buffer, which rows are added to and PerformBulkInsert later writes.
            insertHelper.Add(New PaymentInvoiceLine(sysArgs, dbTrans))
            Dim pilData = insertHelper.InsertTable(New PaymentInvoiceLine(sysArgs, dbTrans))

            For Each groupedByAccount In pricingDataSource.AsEnumerable.GroupBy(Function(dr) dr.NzInt("PaymentAccountId"))

                Dim pi As New PaymentInvoice(sysArgs, dbTrans)
                With pi
                    ' Each account's invoice takes the next registry number and the payment's own
                    ' date, unlike reversal invoices, which are dated the start of today.
                    .AddNew()
                    .InvoiceNumber = GenerateInvoiceNumber(sysArgs)
                    .PaymentAccountPaymentId = paymentAccountPayment.ID
                    .InvoiceDate = paymentAccountPayment.PaymentDate
                    .PaymentAccountId = groupedByAccount.Key
                    .SaveRecord.ThrowIfError()
                End With

                For Each row In groupedByAccount
                    Dim newRow As DataRow = pilData.NewRow
                    ' The invoice ID exists only after SaveRecord above, which is why each invoice
                    ' is saved before its lines are built.
                    newRow("PaymentInvoiceId") = CInt(pi.ID)
                    newRow("PlantingId") = row.NzInt("PlantingId")
                    ' Rate and Total are both zero, so these lines carry quantities and sales
                    ' figures but no priced amount.
                    newRow("Rate") = 0
                    newRow("FreightChargeTypeId") = row.NzInt("FreightChargeTypeId")
                    newRow("ProductId") = row.NzInt("ProductId")

                    ' Must remove the quantity from the live pricing if there's a snapshot within that time slice
                    ' Other-wise will count it multiple times (i.e. double/triple/etc)
                    ' Have to use PaymentTypeId because otherwise the Drop Payment functionality will use the IsSnapshot
                    ' flag to decide whether to calculate SoldTce or ReceivedTce
                    Select Case paymentAccountPayment.PaymentTypeId

                        ' Any other PaymentTypeId matches neither case, so Quantity keeps the new
                        ' row's default.
                        Case PaymentType.PaymentTypeIndex.Received
                            ' Use received TCE
                            newRow("Quantity") = row.NzDec("ReceivedTce")
                        Case PaymentType.PaymentTypeIndex.Sold
                            ' must utilise sold TCE if sold at some stage
                            newRow("Quantity") = row.NzDec("SoldTce")
                    End Select

                    newRow("Total") = Decimal.Zero
                    newRow("PaymentDue") = row.NzDec("PaymentDue")
                    newRow("AvailableToPay") = row.NzDec("AvailableToPay")
                    newRow("PaidToDate") = row.NzDec("PaidToDate")
                    newRow("SalesTotal") = row.NzDec("SalesTotal")
                    newRow("SalesActual") = row.NzDec("SalesActual")
                    newRow("SoldUnits") = row.NzDec("SoldUnits")
                    newRow("SoldUnitsUnrounded") = row.NzDec("SoldUnitsUnrounded")
                    newRow("SoldTce") = row.NzDec("SoldTce")
                    newRow("SoldTceUnrounded") = row.NzDec("SoldTceUnrounded")
                    ' Some target columns take differently named source columns: TotalUnits from
                    ' ReceivedUnits, SubsidyAmount from TotalSubsidies, and PackedDate from
                    ' PackedOnDate.
                    newRow("TotalUnits") = row.NzDec("ReceivedUnits")
                    newRow("ReceivedTce") = row.NzDec("ReceivedTce")
                    newRow("GrossSales") = row.NzDec("GrossSales")
                    newRow("SoldWeight") = row.NzDec("SoldWeight")
                    newRow("SoldWeightUnrounded") = row.NzDec("SoldWeightUnrounded")
                    newRow("ReceivedWeight") = row.NzDec("ReceivedWeight")
                    newRow("GrossLessDespatchCosts") = row.NzDec("GrossLessDespatchCosts")
                    newRow("SubsidyId") = row.NzInt("SubsidyId")
                    newRow("SubsidyAmount") = row.NzDec("TotalSubsidies")
                    newRow("InwardsReceiptId") = row.NzInt("InwardsReceiptId")
                    newRow("PickTypeId") = row.NzInt("PickTypeId")
                    newRow("DespatchId") = row.NzInt("DespatchId")
                    ' Missing dates are stored as EmptyDateValue instead of being left null.
                    newRow("HarvestDate") = row.Nz("HarvestDate", EmptyDateValue)
                    newRow("PackedDate") = row.Nz("PackedOnDate", EmptyDateValue)

                    pilData.Rows.Add(newRow)
                Next
            Next

            ' The only database write for the lines; everything before it was in memory apart from
            ' the invoices.
            insertHelper.PerformBulkInsert.ThrowIfError()
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

#Region " Support Methods "

    ''' <summary>
    ''' Copies the helper's buffered PaymentInvoiceLine rows into a freshly built scratch table. It
    ''' then inserts into PaymentInvoiceLine only the rows for plantings where some buffered line
    ''' differs from existing data. If nothing is buffered for PaymentInvoiceLine, an
    ''' ArgumentNullException is raised and returned as a failure.
    ''' </summary>
    Public Shared Function CommitPaymentInvoiceLines(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentDate As Date, insertHelper As BulkInsertHelper) As IMethodResult
        Try
            Dim pil As New PaymentInvoiceLine(sysArgs, dbTrans)
            Dim pilData = insertHelper.InsertTable(pil)
            If pilData Is Nothing Then Throw New ArgumentNullException("Bulk insert table does not exist")

            ' These keys identify rows when they are written to the scratch table. They are also
            ' passed on as the columns to leave out of the final INSERT.
            Dim keyColumns = {"PaymentInvoiceLineId", "ConcurTimeStamp"}
            Dim tempTableName = "TempPaymentInvoiceLine"

            CreateTempTable(sysArgs, dbTrans, tempTableName)
            ' Every buffered row gets the same CreatedDateTime, read once here.
            pilData.AddColumn("CreatedDateTime", Now)
            insertHelper.WriteBulkRecordsToTempTable(tempTableName, pilData, keyColumns)

            Dim paymentInvoiceIds = pilData.AsEnumerable.Select(Function(dr) dr.NzInt("PaymentInvoiceId")).Distinct().ToList()
            MergePaymentInvoiceLines(sysArgs, dbTrans, paymentDate, keyColumns, tempTableName).ThrowIfError()

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' SELECT TOP 1 ... INTO copies PaymentInvoiceLine's column layout, and TRUNCATE removes the
    ''' copied row. That leaves an empty table of the same shape plus a HasChanged bit that defaults
    ''' to 0 for every written row.
    ''' </summary>
    Private Shared Function CreateTempTable(sysArgs As ISystemArguments, dbTrans As DbTransaction, tempTableName As String) As IMethodResult
        Dim sql = $"
            If object_id('tempdb..{tempTableName}') is not null drop table {tempTableName}
            If object_id('dbo.{tempTableName}') is not null drop table {tempTableName}
            SELECT TOP 1 *
			INTO {tempTableName}
			FROM PaymentInvoiceLine;
            TRUNCATE TABLE {tempTableName}

            ALTER TABLE {tempTableName} ADD HasChanged BIT NOT NULL CONSTRAINT DF_PaymentInvoiceLine_HasChanged DEFAULT 0;
        "
        Using cmd = Torvovia.Core.Data.CreateCommand(sysArgs.Db, dbTrans, sql)
            Data.ExecuteNonQuery(sysArgs, dbTrans, cmd)
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' The MERGE compares each scratch row (target) with existing PaymentInvoiceLine rows (source)
    ''' on every column except IDs, stamp and creation time. Scratch rows with no identical existing
    ''' row get HasChanged = 1. Then every scratch row whose PlantingId has at least one changed row
    ''' is inserted. For example, if planting 5 has lines A and B, only A changed, and planting 6's
    ''' line C matched, then A and B are inserted and C is not.
    ''' </summary>
    Private Shared Function MergePaymentInvoiceLines(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentDate As Date, columnsToIgnore() As String, tempTableName As String) As IMethodResult
        Dim paymentInvoiceIds = FetchRecentPaymentInvoiceIds(sysArgs, dbTrans)
        Dim excludedColumns As String() = {"PaymentInvoiceLineId", "PaymentInvoiceId", "ConcurTimeStamp", "CreatedDateTime"}

        ' mergeColumns still includes PaymentInvoiceId and CreatedDateTime, so inserted lines keep
        ' their buffered invoice and creation time, while the compared list leaves both out.
        Dim mergeColumns As String = String.Join(",", PaymentInvoiceLine.FieldNames.ToArray.Except(columnsToIgnore))
        Dim columns As String = String.Join(",", PaymentInvoiceLine.FieldNames.ToArray.Except(excludedColumns))
        Dim matchColumns As String = String.Empty
        ' Builds the join predicate, e.g. "source.PlantingId = target.PlantingId AND source.Rate =
        ' target.Rate". Under SQL "=" semantics, a NULL in any compared column never matches, so
        ' such rows are flagged as changed.
        For Each field As String In PaymentInvoiceLine.FieldNames.ToArray.Except(excludedColumns)
            If String.IsNullOrWhiteSpace(matchColumns) = False Then
                matchColumns &= " AND "
            End If
            matchColumns &= $"source.{field} = target.{field}"
        Next

        Dim args As New PaymentInvoiceLine.FilterArguments

        Dim sql = $"
            MERGE {tempTableName} AS target
            USING (
                SELECT {columns} FROM PaymentInvoiceLine
                {Data.CreateWhereFromArrayList(args)}
            ) AS source
            ON (
                {matchColumns}
            )
            WHEN NOT MATCHED BY source THEN
                UPDATE SET HasChanged = 1;

            INSERT INTO PaymentInvoiceLine
            ({mergeColumns})
            SELECT {mergeColumns} FROM {tempTableName}
            WHERE {tempTableName}.PlantingId IN (SELECT DISTINCT PlantingId FROM {tempTableName} WHERE HasChanged = 1)
        "
        Using cmd = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, args, sql)
            cmd.CommandTimeout = 5 * 60
            Data.ExecuteNonQuery(sysArgs, dbTrans, cmd)
        End Using

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Returns the invoices of snapshot payments plus the invoices of non-internal payments. Those
    ''' payments must not be snapshots, must be dated after their group's latest snapshot but not in
    ''' the future, and must have PaymentStatusId 2. For a group with no snapshot, MAX gives NULL,
    ''' the date comparison is not true, and that group's payments are left out. UNION already
    ''' removes duplicate IDs, and Distinct repeats that in memory.
    ''' </summary>
    Private Shared Function FetchRecentPaymentInvoiceIds(sysArgs As ISystemArguments, dbTrans As DbTransaction) As List(Of Integer)
        Dim sql As String = "
                SELECT 
                    PaymentInvoice.PaymentInvoiceId
                FROM PaymentAccountPayment
			    INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                WHERE  (IsSnapshot = 1)
			    GROUP BY
				    PaymentInvoice.PaymentInvoiceId

                UNION

                -- get any payments created after the snapshots
                SELECT 
				    PaymentInvoice.PaymentInvoiceId
                FROM PaymentAccountPayment
			    INNER JOIN PaymentInvoice ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
                WHERE 
                    (IsInternal = 0) 
                    AND (PaymentAccountPayment.PaymentAccountPaymentId NOT IN(
		                SELECT snapshots.PaymentAccountPaymentId
		                FROM PaymentAccountPayment snapshots
		                WHERE (IsSnapshot = 1)
	                ) 
                    AND PaymentAccountPayment.PaymentDate > (SELECT MAX(snapshots.PaymentDate)
		                FROM PaymentAccountPayment snapshots
		                WHERE 
                            (IsSnapshot = 1) 
                            AND PaymentAccountPayment.PaymentGroupId = snapshots.PaymentGroupId)
						    AND PaymentDate <= GETDATE() AND PaymentStatusId = 2
                )
            "

        Using sqlCmd = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, Nothing, sql)
            Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, sqlCmd)
            Return dt.AsEnumerable.Select(Function(dr) dr.NzInt("PaymentInvoiceId")).Distinct().ToList()
        End Using
    End Function

#End Region

#Region " Drop Payments "

    ''' <summary>
    ''' Order matters here. Lines on other payments that point at this payment's lines are reset
    ''' before the invoices are deleted, so the fetch's "&lt;= 0" filter can pick those lines up
    ''' again in a later reversal.
    ''' </summary>
    Public Shared Function DeletePayment(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentAccountPaymentId As Integer) As IMethodResult
        Try
            ' first, correct overwritten invoice line links to self referencing
            DereferenceOverwrittenInvoiceLineIds(sysArgs, dbTrans, paymentAccountPaymentId).ThrowIfError()

            ' The invoices are deleted by PaymentAccountPaymentId with EnforceDelete set, and the
            ' delete call's result is returned directly.
            Dim pi As New PaymentInvoice(sysArgs, dbTrans) With {.EnforceDelete = True}
            Return pi.DeleteRecordsByPaymentAccountPaymentId(paymentAccountPaymentId, False, True)
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets OverridePaymentInvoiceLineId to -1 on every line that points at any line on this
    ''' payment's invoices. The payment filter becomes the WHERE clause of the inner subquery.
    ''' </summary>
    Private Shared Function DereferenceOverwrittenInvoiceLineIds(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentAccountPaymentId As Integer) As IMethodResult
        Try
            Dim args As New PaymentInvoice.FilterArguments
            args.PaymentAccountPaymentId = paymentAccountPaymentId
            Dim whereClause As String = Data.CreateWhereFromArrayList(args)

            ' {0} is filled with the clause built from the PaymentAccountPaymentId filter, so only
            ' this payment's lines form the subquery's ID list.
            Dim sql As String = String.Format("
                UPDATE pil
                SET pil.OverridePaymentInvoiceLineId = -1
                FROM PaymentInvoiceLine AS pil
                WHERE
                    pil.OverridePaymentInvoiceLineId IN (
                        SELECT PaymentInvoiceLine.PaymentInvoiceLineId
                        FROM
                            PaymentInvoice
                            INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId
                        {0}
                )", whereClause
           )

            Using sqlCmd = Torvovia.Core.Data.CreateCommand(
                    sysArgs,
                    dbTrans,
                    args,
                    sql,
                    String.Empty,
                    String.Empty,
                    String.Empty)

                Data.ExecuteNonQuery(sysArgs, dbTrans, sqlCmd)
            End Using

        Catch ex As Exception
            ' This single Catch also wraps a MethodResultException, so callers receive a new
            ' result built from the exception rather than the original result.
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Deletes any internal record for the group with the same isSnapshot flag, then saves a new
    ''' approved one. The new record is dated now, with -1 as both PaymentRunId and PaymentTypeId.
    ''' The returned object holds the new record and its ID, and SkipDbUniquesness is set before
    ''' saving.
    ''' </summary>
    Private Shared Function GetInternalPaymentAccountPayment(sysArgs As ISystemArguments, dbTrans As DbTransaction, paymentGroupId As Integer, isSnapshot As Boolean) As ReturnValue(Of PaymentAccountPayment)
        Dim pap As New PaymentAccountPayment(sysArgs, dbTrans)
        With pap
            Try
                .EnforceDelete = True
                ' delete existing internal record
                Dim args As New PaymentAccountPayment.FilterArguments
                args.PaymentGroupId = paymentGroupId
                args.IsInternal = True
                args.IsSnapshot = isSnapshot
                .DeleteRecordsByFilterArguments(args, False, True).ThrowIfError()
                ' create new internal record
                .AddNew()
                .PaymentRunId = -1
                .PaymentDate = Now
                .PaymentTypeId = -1
                .PaymentGroupId = paymentGroupId
                .PaymentStatusId = PaymentStatus.PaymentStatusIndex.Approved
                .IsInternal = True
                .IsSnapshot = isSnapshot
                .SkipDbUniquesness = True
                .SaveRecord.ThrowIfError()
            Catch ex As Exception
                Return New ReturnValue(Of PaymentAccountPayment)(ex)
            End Try
        End With
        Return New ReturnValue(Of PaymentAccountPayment)(pap)
    End Function

    ''' <summary>
    ''' Finds the distinct payment groups whose invoices include lines for the given inwards receipt
    ''' and any of the given plantings. Here the WHERE text is passed to CreateCommand as its own
    ''' argument, not formatted into the SQL.
    ''' </summary>
    Public Shared Function FetchPaymentGroupIds(sysArgs As ISystemArguments, dbTrans As DbTransaction, inwardsReceiptId As Integer, plantingIds As IEnumerable(Of Integer)) As ReturnValue(Of List(Of Integer))
        Try
            Dim sql As String = "
                SELECT
                    PaymentAccountPayment.PaymentGroupId
                FROM
                    PaymentInvoice
                    INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId
                    INNER JOIN PaymentAccountPayment ON PaymentInvoice.PaymentAccountPaymentId = PaymentAccountPayment.PaymentAccountPaymentId
            "

            Dim args As New PaymentInvoiceLine.FilterArguments
            args.InwardsReceiptId = inwardsReceiptId
            args.PlantingIds = plantingIds.ToList()

            Using pilCmd = Torvovia.Core.Data.CreateCommand(
                    sysArgs,
                    dbTrans,
                    args,
                    sql,
                    Data.CreateWhereFromArrayList(args),
                    String.Empty,
                    String.Empty)

                Dim dt As DataTable = Data.ExecuteDataTable(sysArgs, dbTrans, pilCmd)
                Dim queryResults = dt.AsEnumerable.Select(Function(dr) dr.NzInt("PaymentGroupId")).Distinct().ToList()
                Return New ReturnValue(Of List(Of Integer))(queryResults)
            End Using
        Catch ex As Exception
            Return New ReturnValue(Of List(Of Integer))(ex)
        End Try
    End Function

#End Region

#Region " Invoice "

    ''' <summary>
    ''' Reads the registry counter, increments it, and returns the value from before the increment,
    ''' left-padded with zeros to six characters. For example, a counter of 42 returns "000042" and
    ''' leaves 43. PadLeft does not truncate, so 1234567 comes back as "1234567".
    ''' </summary>
    Public Shared Function GenerateInvoiceNumber(sysArgs As ISystemArguments)
        Dim intNextInvoiceNumber As Integer = Registry.AppReg(sysArgs).NextGrowerPaymentInvoiceNumber
        With Registry.AppReg(sysArgs)
            ' increment the inv number
            .NextGrowerPaymentInvoiceNumber += 1
        End With

        Return intNextInvoiceNumber.ToString().PadLeft(6, "0")
    End Function

#End Region

End Class
