' Gathers the weights, costs and prices that a profit-and-loss summary of despatched products
' needs, by running SQL on the caller's transaction and keeping the results in private lists,
' lookups and dictionaries that the Get methods mostly read without further queries. Two registry
' flags read in the constructor shape the SQL: one adds payment-account, date and pick-type
' columns, and the other makes FetchDespatchData append credit and debit rows. InitLookupData must
' run before the receipt-level getters (kgs, purchase, handling-unit, pallet and sundry costs),
' and Init must run before GetStoredCosts, GetDespatchCost and GetCreditCost. Tipped records and
' per-run kilograms are cached on first request or filled in bulk by the Populate methods, and a
' later load never overwrites an entry already cached.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common

''' <summary>
''' Holds no connection of its own. The transaction given to the constructor is used for every
''' command and is neither committed nor disposed here, so the caller keeps ownership and must keep
''' it open while this helper is in use.
''' </summary>
Public Class DespatchProductSummaryCalculatorHelper
    Implements IDisposable

    'Private Members'
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Every command built in this class is created and executed against this transaction, so all
    ''' reads see the same state as the caller's work inside it.
    ''' </summary>
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' Filled by InitLookupData with one tuple per receipt and product pair. Item3 is the summed
    ''' pack weight and Item4 the pack count, and GetInwardsTotalKgs scans the list linearly.
    ''' </summary>
    Private _inwardsTotalKgs As List(Of Tuple(Of Integer, Integer, Decimal, Decimal)) 'Inwards Receipt Id, Product Id, Weight, Unit Quantity'
    ''' <summary>
    ''' One tuple per receipt and product, holding the summed price times quantity of the purchase
    ''' order lines. It is Nothing until InitLookupData runs.
    ''' </summary>
    Private _purchaseCosts As List(Of Tuple(Of Integer, Integer, Decimal)) 'Inwards Receipt Id, Product Id, Cost'
    ''' <summary>
    ''' Handling-unit charge per receipt and product, built from one charge rate per pack, so it
    ''' grows with the pack count.
    ''' </summary>
    Private _handlingUnitCosts As List(Of Tuple(Of Integer, Integer, Decimal)) 'Inwards Receipt Id, Product Id, Cost'
    ''' <summary>
    ''' Pallet charge per receipt and product, built from one charge rate per receipted pallet of
    ''' that product.
    ''' </summary>
    Private _palletCosts As List(Of Tuple(Of Integer, Integer, Decimal)) 'Inwards Receipt Id, Product Id, Cost'
    ''' <summary>
    ''' Cost lines from the second result set of FetchSundryCostData, keyed by receipt. One cost
    ''' line can appear on several rows, one per grade and produce pairing.
    ''' </summary>
    Private _sundryData As ILookup(Of Integer, DataRow) 'Inwards Receipt Id'
    ''' <summary>
    ''' Per-product pack counts and weights from the first result set of FetchSundryCostData, keyed
    ''' by receipt. GetSundryCosts shares each cost line over these rows.
    ''' </summary>
    Private _sundryProducts As ILookup(Of Integer, DataRow) 'Inwards Receipt Id'
    ''' <summary>
    ''' Keyed by the text that BusinessObjects.Util.GroupData makes from UniqueParentId,
    ''' CharacteristicParentId and ProductId. GetStoredCosts builds its key as the same three values
    ''' joined by commas in that order, so it finds rows only while that matches the text GroupData
    ''' produces.
    ''' </summary>
    Private _storedCostDataLookup As ILookup(Of String, DataRow)
    ''' <summary>
    ''' Cache from tipped-on packrun id to its tip rows. Entries are added only when missing and are
    ''' never replaced, so the first load for a run wins.
    ''' </summary>
    Private _tippedRecords As Dictionary(Of Integer, List(Of DataRow))
    ''' <summary>
    ''' Cache from packrun id to a map of product id to produced kilograms.
    ''' GetTotalKgsProducedForRun, GetTotalKgsProducedForProduct and PopulateTotalKgsProducedForRun
    ''' all share it.
    ''' </summary>
    Private _totalKgsProducedForRuns As Dictionary(Of Integer, Dictionary(Of Integer, Decimal))
    ''' <summary>
    ''' Carries a primary key of despatch, product and supplier, so GetSaleUnitPrice can use
    ''' Rows.Find.
    ''' </summary>
    Private _salesInvoiceData As DataTable
    ''' <summary>
    ''' Read once in the constructor. When set, FetchDespatchData leaves credited packs in the
    ''' packed rows and adds separate credit and debit rows instead.
    ''' </summary>
    Private _pnlReportV2 As Boolean
    ''' <summary>
    ''' Read once in the constructor. When set, the despatch and tip queries add payment account and
    ''' pick type to both their select and group by lists, and for despatches also packed and
    ''' harvest dates.
    ''' </summary>
    Private _usePaymentAccounts As Boolean

    ''' <summary>
    ''' Rows from DespatchSundryCost keyed by DespatchSundryCostId. It is Nothing until Init or
    ''' FetchOperationalCosts has run.
    ''' </summary>
    Private _despatchCosts As ILookup(Of Integer, DataRow)
    ''' <summary>
    ''' Rows keyed by CreditNoteOperationalCostId, each with its CreditToCustomer value. It is
    ''' Nothing until Init or FetchOperationalCosts has run.
    ''' </summary>
    Private _creditCosts As ILookup(Of Integer, DataRow)

    'Public Properties'
    Public ReadOnly Property DespatchCosts As ILookup(Of Integer, DataRow)
        Get
            ' Exposes the lookup held at the time of reading. A later FetchOperationalCosts call
            ' assigns a new lookup, which new reads see, while a reference already taken keeps the
            ' old one.
            Return _despatchCosts
        End Get
    End Property

    Public ReadOnly Property CreditCosts As ILookup(Of Integer, DataRow)
        Get
            ' Same lifetime as DespatchCosts: Nothing before operational costs are fetched.
            Return _creditCosts
        End Get
    End Property

    'Constructor'
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal trans As DbTransaction)
        ' Only the two caches are created here. Every other data field stays Nothing until one of
        ' the Init methods fills it.
        _sysArgs = sysArgs
        _dbTrans = trans
        _tippedRecords = New Dictionary(Of Integer, List(Of DataRow))()
        _totalKgsProducedForRuns = New Dictionary(Of Integer, Dictionary(Of Integer, Decimal))()
        ' Registry.AppReg is asked once per flag, so a settings change after construction does not
        ' affect this instance.
        _pnlReportV2 = Registry.AppReg(sysArgs, trans).UseProfitAndLossReportV2
        _usePaymentAccounts = Registry.AppReg(sysArgs, trans).UsePaymentAccounts
    End Sub

    'Public Methods'
    Public Sub InitLookupData(ByVal inwardsReceiptIds As List(Of Integer), ByVal inwardsProductIds As List(Of Integer), ByVal despatchIds As List(Of Integer))
        ' Each of these four fetches crosses the receipt ids with the product ids in batches of
        ' 1000, so the stored figures cover every receipt and product pair found in both lists.
        _inwardsTotalKgs = FetchTotalKgsForInwardsReceiptProducts(inwardsReceiptIds, inwardsProductIds)
        _purchaseCosts = FetchTotalPurchaseCosts(inwardsReceiptIds, inwardsProductIds)
        _handlingUnitCosts = FetchTotalHandlingUnitCosts(inwardsReceiptIds, inwardsProductIds)
        _palletCosts = FetchTotalPalletCosts(inwardsReceiptIds, inwardsProductIds)
        ' Sets _sundryProducts and _sundryData itself rather than returning a value.
        FetchSundryCostData(inwardsReceiptIds)
        ' Loads prices for all given despatches at once. If this never runs, GetSaleUnitPrice
        ' loads only the first despatch it is asked about.
        _salesInvoiceData = FetchSalesInvoiceData(despatchIds)
    End Sub

    ''' <summary>
    ''' A failed operational cost fetch is returned as is, and the stored cost data is then not
    ''' loaded. An exception from the stored cost query is not caught here and reaches the caller.
    ''' </summary>
    Public Function Init(ByVal despatchIds As List(Of Integer)) As IMethodResult
        Dim refreshOpCostsResult As IMethodResult = FetchOperationalCosts(despatchIds.ToArray())

        If Not refreshOpCostsResult.IsSuccessful Then
            Return refreshOpCostsResult
        End If

        ' Loads every stored cost line regardless of the despatch ids, because FetchStoredCostData
        ' takes no filter.
        InitStoredCostData()

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Sub InitStoredCostData()
        ' The column order fixes the key format that GetStoredCosts rebuilds: unique parent, then
        ' characteristic parent, then product.
        Dim groupColumns As String() = {"UniqueParentId", "CharacteristicParentId", "ProductId"}
        _storedCostDataLookup = FetchStoredCostData().AsEnumerable().ToLookup(Function(dr As DataRow) BusinessObjects.Util.GroupData(dr, groupColumns))
    End Sub

    Public Function FetchProductLookup(ByVal productIds As List(Of Integer)) As ILookup(Of Integer, DataRow)
        ' Each ProductId maps to its rows, each carrying the CountUnitsAtPalletLevel flag of its
        ' handling unit. Nothing is cached, so each call queries again.
        Return FetchProductData(productIds).AsEnumerable().ToLookup(Function(dr As DataRow) dr.NzInt("ProductId"))
    End Function

    ''' <summary>
    ''' Returns (weight, pack count) for the pair, or (0, 0) when InitLookupData found no packs for
    ''' it. The list must have been filled by InitLookupData first.
    ''' </summary>
    Public Function GetInwardsTotalKgs(ByVal inwardsReceiptId As Integer, ByVal inwardsProductId As Integer) As Tuple(Of Decimal, Decimal)
        Dim result As Decimal = 0D
        Dim unitQuantity As Decimal = 0D
        ' A linear scan, so each call costs time in proportion to the number of loaded pairs.
        Dim tuple As Tuple(Of Integer, Integer, Decimal, Decimal) = _inwardsTotalKgs.Where(
            Function(x As Tuple(Of Integer, Integer, Decimal, Decimal)) x.Item1 = inwardsReceiptId AndAlso x.Item2 = inwardsProductId
        ).
        FirstOrDefault()

        If Not tuple Is Nothing Then
            result = tuple.Item3
            unitQuantity = tuple.Item4
        End If

        'Return result'
        Return New Tuple(Of Decimal, Decimal)(result, unitQuantity)
    End Function

    Public Function FetchDespatchData(ByVal despatchId As Integer) As DataTable
        ' Wraps a single id so both overloads share one query path.
        Return FetchDespatchData({despatchId}.ToList())
    End Function

    Public Function FetchDespatchData(ByVal despatchIds As List(Of Integer)) As DataTable
        ' An empty list returns a table with no columns at all, not an empty table with the usual
        ' schema.
        If despatchIds.Count = 0 Then
            Return New DataTable()
        End If

        'Despatch Pack FilterArguments'
        Dim dpFilter As New DespatchPack.FilterArguments()
        ' The filter restricts DespatchPack rows to the given despatches. The where clause built
        ' from it is placed inside CTE_BASE below, not after the final select.
        dpFilter.AddParameter("[dbo].[DespatchPack]", "DespatchId", DbType.Int32, despatchIds, "=")
        ' Built once here and, for the older report, extended with a NOT EXISTS clause before it
        ' is spliced into the SQL.
        Dim whereString As String = Data.CreateWhereFromArrayList(dpFilter)
        Dim orderByString As String = String.Empty
        Dim groupByString As String = String.Empty
        Dim returnTable As DataTable

        'Prepare table argument data-sets'
        Dim cteInwardsReceipt As String = String.Format(
            "WITH CTE_InwardsReceipt AS
        (
          SELECT Pack.PackID
          , ISNULL(MIN(InwardsReceipt.InwardsReceiptId), -1) AS InwardsReceiptId 
          FROM Pack LEFT OUTER JOIN 
          InwardsReceiptPack ON Pack.PackID = InwardsReceiptPack.PackId LEFT OUTER JOIN 
          InwardsReceipt ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId AND InwardsReceipt.InwardsReceiptTypeId <> 1 
          WHERE Pack.PackID IN (SELECT PackId FROM DespatchPack WHERE DespatchId IN ({0}))
          GROUP BY Pack.PackID
        )",
            String.Join(",", despatchIds)
        )

        'Exclude pack credits from tipped ons added to the invoice via an out of run credit'
        If Not _pnlReportV2 Then 'Prior to the v2 report any invoice credits were added to the actual/invoice runs, so no need to do this, they are included in the main query which now handles these separately'
            ' The NOT EXISTS drops packs credited with credit type 1 on the same order as their
            ' despatch, matched through CreditNote.OrderId. A credit raised on a different order
            ' therefore does not remove the pack.
            whereString += String.Format(
                " AND NOT EXISTS(
                    SELECT CreditPack.PackId 
                    FROM CreditPack 
                        INNER JOIN CreditNoteLine ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId
                        INNER JOIN CreditNote ON CreditNote.CreditNoteId = CreditNoteLine.CreditNoteId
                    WHERE CreditNote.CreditTypeId = {0} AND CreditPack.PackId = Pack.PackId AND CreditNote.OrderId = Despatch.OrderID)
            ",
                1
    )
        End If

        ' Quantity is 1 per pack when the handling unit's CountUnitsAtPalletLevel is 0. Otherwise
        ' it is the pack's share of the weight of those packs on its pallet that pass the filter,
        ' so a whole pallet sums to 1. Example: packs of 10 and 30 kg on one pallet give 0.25 and
        ' 0.75. The Pallet join is added only with payment accounts, matching the PickTypeId
        ' column it supplies.
        cteInwardsReceipt &= ", CTE_BASE AS 
        (
         SELECT Pack.ProductID
        , Despatch.DespatchId
        , PackJob.PackrunID AS SourcePackrunId
        , CTE_InwardsReceipt.InwardsReceiptId
        , Pack.Weight        
        , CASE HandlingUnit.CountUnitsAtPalletLevel WHEN 0 THEN 1 ELSE Pack.Weight / (SUM(Pack.Weight) OVER (PARTITION BY Pack.PalletId)) END AS Quantity 
        , InwardsReceipt.SupplierId
        , Pack.BatchId" & If(_usePaymentAccounts, ", Pack.PaymentAccountId, Pack.PackedOnDate, Pack.HarvestDate, Pallet.PickTypeId ", String.Empty) & String.Format(" FROM DespatchPack INNER JOIN
         Despatch ON DespatchPack.DespatchId = Despatch.DespatchId INNER JOIN
         Pack ON DespatchPack.PackId = Pack.PackID INNER JOIN
         PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN
         Product ON Pack.ProductID = Product.ProductId INNER JOIN
         HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN
         CTE_InwardsReceipt ON Pack.PackID = CTE_InwardsReceipt.PackId INNER JOIN
         InwardsReceipt ON CTE_InwardsReceipt.InwardsReceiptId = InwardsReceipt.InwardsReceiptId 
         {0}
         {1}
        )", If(_usePaymentAccounts, " LEFT OUTER JOIN dbo.Pallet ON Pallet.PalletId = dbo.Pack.PalletId ", String.Empty), whereString)

        'PACKED KGS'
        cteInwardsReceipt &= " SELECT ProductID
        , DespatchId
        , SourcePackrunId
        , InwardsReceiptId
        , SupplierId
        , SUM(Quantity) AS Quantity
        , SUM(Weight) AS Weight
        , BatchId
        , 0.00 AS SalesUnitPrice
        , -1 AS CreditTypeId
        , -1 AS DebitTypeId" & If(_usePaymentAccounts, ", PaymentAccountId, CAST(PackedOnDate AS Date) AS PackedOnDate, CAST(HarvestDate AS Date) AS HarvestDate, CTE_Base.PickTypeId ", String.Empty) & String.Format(", {0} AS DespatchProductSummaryTypeId", -1) &
    " FROM CTE_Base"

        ' Lists every non-aggregated column of the outer select, including the same date CASTs, so
        ' the two lists must change together. Packed rows carry SalesUnitPrice 0, CreditTypeId and
        ' DebitTypeId of -1, and DespatchProductSummaryTypeId -1. That last value sets them apart
        ' from the credit rows (1) and debit rows (2) added below.
        groupByString = " GROUP BY ProductID
         , DespatchId
         , SourcePackrunId
         , InwardsReceiptId
         , SupplierId
         , BatchId" & If(_usePaymentAccounts, ", PaymentAccountId, CAST(PackedOnDate AS Date), CAST(HarvestDate AS Date), CTE_Base.PickTypeId ", String.Empty)


        ' Any failure is rethrown as a plain Exception whose message is the context text followed
        ' by the original message.
        Try
            'Execute, and return result'
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, dpFilter, cteInwardsReceipt, "", orderByString, groupByString)
                ' Allows up to 600 seconds, as most queries in this class do.
                cmd.CommandTimeout = 600
                returnTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            End Using

            'Add credit rows if we are using the v2 report'
            If _pnlReportV2 Then
                ' AddCreditRows and AddDebitRows add their rows to the table they are passed and
                ' hand back that same table.
                returnTable.Merge(AddCreditRows(despatchIds, returnTable))
                ' Runs after the credit step, so debit rows follow the credit rows in the returned
                ' table.
                returnTable.Merge(AddDebitRows(despatchIds, returnTable))
            End If

        Catch e As Exception
            Throw New Exception(String.Format("Error fetching despatch data: {0}", e.Message))
        End Try

        Return returnTable
    End Function

    ''' <summary>
    ''' Loads credited packs for the despatches in batches of 1500 ids. It adds one row per product,
    ''' run, batch, account, dates, pick type, receipt, supplier and credit type. Merged rows get no
    ''' value for inTable columns the query lacks, such as DebitTypeId. Query columns that inTable
    ''' lacks, such as PaymentAccountId when payment accounts are off, are dropped by
    ''' MissingSchemaAction.Ignore.
    ''' </summary>
    Private Function AddCreditRows(ByVal despatchIds As List(Of Integer), ByVal inTable As DataTable) As DataTable
        For Each despatchIdBatch As IEnumerable(Of Integer) In despatchIds.InBatches(1500)
            'Load data from query'
            Dim dpFilter As New DespatchPack.FilterArguments() With {
                .DespatchIds = despatchIdBatch.ToList()
            }
            Dim whereString As String = Data.CreateWhereFromArrayList(dpFilter)
            ' cte_DespatchInfo assigns each pack on an order to the lowest despatch id in the
            ' batch, so a pack despatched twice on one order is credited only once. SalesUnitPrice
            ' is the quantity-weighted mean credit rate, negated: quantities 0.5 and 1.5 at rates
            ' 10 and 14 give (5 + 21) / 2 = 13, so -13. The third placeholder sets
            ' DespatchProductSummaryTypeId to 1.
            Dim sql As String = String.Format("
            WITH cte_ReceiptInfo AS (
                SELECT Pack.PackID
                , ISNULL(MIN(InwardsReceipt.InwardsReceiptId), -1) AS InwardsReceiptId 
                FROM Pack LEFT OUTER JOIN 
                InwardsReceiptPack ON Pack.PackID = InwardsReceiptPack.PackId LEFT OUTER JOIN 
                InwardsReceipt ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId AND InwardsReceipt.InwardsReceiptTypeId <> 1 
                WHERE Pack.PackID IN (SELECT PackId FROM DespatchPack WHERE DespatchId IN ({0}))
                GROUP BY Pack.PackID
            ),
			cte_DespatchInfo AS (
				SELECT MIN(Despatch.DespatchId) AS DespatchId, Despatch.OrderId, Pack.PackId
				FROM Pack
				INNER JOIN DespatchPack ON DespatchPack.PackId = Pack.PackId
				INNER JOIN Despatch ON Despatch.DespatchId = DespatchPack.DespatchId
				{1}
				GROUP BY Despatch.OrderId, Pack.PackId
			),
            cte_Base AS (
                SELECT
                    Pack.ProductID,
                    cte_DespatchInfo.DespatchId,
                    PackJob.PackrunID AS SourcePackrunId,
                    CASE HandlingUnit.CountUnitsAtPalletLevel WHEN 0 THEN 1 ELSE Pack.Weight / (SUM(Pack.Weight) OVER (PARTITION BY Pack.PalletId)) END AS Quantity,
                    Pack.BatchId,
                    Pack.PaymentAccountId,
                    Pack.PackedOnDate,
                    Pack.HarvestDate,
                    Pallet.PickTypeId,
                    CreditNoteLine.Quantity AS CreditLineQuantity,
                    CreditNoteLine.Rate AS Rate,
		            cte_ReceiptInfo.InwardsReceiptId,
		            InwardsReceipt.SupplierId,
                    Pack.Weight,
                    CreditNote.CreditTypeId
                FROM
                    CreditPack
                    INNER JOIN Pack ON Pack.PackID = CreditPack.PackId
					INNER JOIN CreditNoteLine ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId
					INNER JOIN CreditNote ON CreditNote.CreditNoteId = CreditNoteLine.CreditNoteId
                    INNER JOIN cte_DespatchInfo ON Pack.PackID = cte_DespatchInfo.PackId AND CreditNote.OrderId = cte_DespatchInfo.OrderId
                    INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID
                    INNER JOIN Product ON Pack.ProductID = Product.ProductId
                    INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                    INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId
		            LEFT OUTER JOIN cte_ReceiptInfo ON cte_ReceiptInfo.PackID = Pack.PackID
                    INNER JOIN InwardsReceipt ON cte_ReceiptInfo.InwardsReceiptId = InwardsReceipt.InwardsReceiptId 
            )
            SELECT
                ProductID,
                DespatchId,
                SourcePackrunId,
                BatchId,
                PaymentAccountId,
                PackedOnDate,
                HarvestDate,
                PickTypeId,
                SUM(Quantity) AS Quantity,
                -1 * (SUM(Quantity * Rate) / SUM(Quantity)) AS SalesUnitPrice,
	            InwardsReceiptId,
	            SupplierId,
                SUM(Weight) AS Weight,
                CreditTypeId,
                {2} AS DespatchProductSummaryTypeId
            FROM
                cte_base
        ", String.Join(",", despatchIdBatch.ToList()), whereString, 1)

            ' CreditTypeId is grouped, so credits of different types on the same pack group stay
            ' as separate rows.
            Dim groupBy As String = "
                GROUP BY
                    ProductID,
                    DespatchId,
                    SourcePackrunId,
                    BatchId,
                    PaymentAccountId,
                    PackedOnDate,
                    HarvestDate,
                    PickTypeId,
	                InwardsReceiptId,
	                SupplierId,
                    CreditTypeId
            "

            'Execute, and return result'
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, dpFilter, sql, String.Empty, String.Empty, groupBy)
                ' Each batch is merged as soon as it is read, so a failure in a later batch leaves
                ' the earlier batches already in inTable.
                inTable.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd), preserveChanges:=True, missingSchemaAction:=MissingSchemaAction.Ignore)
            End Using
        Next

        Return inTable
    End Function

    ''' <summary>
    ''' Same query shape as AddCreditRows, but over DebitPack and DebitNote lines. The price keeps
    ''' its sign, DespatchProductSummaryTypeId is 2 and CreditTypeId is fixed at -1. The query
    ''' selects no DebitTypeId, so merged debit rows have no value in that column.
    ''' </summary>
    Private Function AddDebitRows(ByVal despatchIds As List(Of Integer), ByVal inTable As DataTable) As DataTable
        For Each despatchIdBatch As IEnumerable(Of Integer) In despatchIds.InBatches(1500)
            'Load data from query'
            Dim dpFilter As New DespatchPack.FilterArguments() With {
                .DespatchIds = despatchIdBatch.ToList()
            }
            Dim whereString As String = Data.CreateWhereFromArrayList(dpFilter)
            ' SalesUnitPrice is the quantity-weighted mean of the debit rates: quantities 1 and 3
            ' at rates 8 and 12 give (8 + 36) / 4 = 11. The despatch ids are written into
            ' cte_ReceiptInfo and the filter's where clause into cte_DespatchInfo.
            Dim sql As String = String.Format("
            WITH cte_ReceiptInfo AS (
                SELECT Pack.PackID
                , ISNULL(MIN(InwardsReceipt.InwardsReceiptId), -1) AS InwardsReceiptId 
                FROM Pack LEFT OUTER JOIN 
                InwardsReceiptPack ON Pack.PackID = InwardsReceiptPack.PackId LEFT OUTER JOIN 
                InwardsReceipt ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId AND InwardsReceipt.InwardsReceiptTypeId <> 1 
                WHERE Pack.PackID IN (SELECT PackId FROM DespatchPack WHERE DespatchId IN ({0}))
                GROUP BY Pack.PackID
            ),
			cte_DespatchInfo AS (
				SELECT MIN(Despatch.DespatchId) AS DespatchId, Despatch.OrderId, Pack.PackId
				FROM Pack
				INNER JOIN DespatchPack ON DespatchPack.PackId = Pack.PackId
				INNER JOIN Despatch ON Despatch.DespatchId = DespatchPack.DespatchId
				{1}
				GROUP BY Despatch.OrderId, Pack.PackId
			),
            cte_Base AS (
                SELECT
                    Pack.ProductID,
                    cte_DespatchInfo.DespatchId,
                    PackJob.PackrunID AS SourcePackrunId,
                    CASE HandlingUnit.CountUnitsAtPalletLevel WHEN 0 THEN 1 ELSE Pack.Weight / (SUM(Pack.Weight) OVER (PARTITION BY Pack.PalletId)) END AS Quantity,
                    Pack.BatchId,
                    Pack.PaymentAccountId,
                    Pack.PackedOnDate,
                    Pack.HarvestDate,
                    Pallet.PickTypeId,
                    DebitNoteLine.Quantity AS DebitLineQuantity,
                    DebitNoteLine.Rate AS Rate,
		            cte_ReceiptInfo.InwardsReceiptId,
		            InwardsReceipt.SupplierId,
                    Pack.Weight
                FROM
                    DebitPack
                    INNER JOIN Pack ON Pack.PackID = DebitPack.PackId
					INNER JOIN DebitNoteLine ON DebitNoteLine.DebitNoteLineId = DebitPack.DebitNoteLineId
					INNER JOIN DebitNote ON DebitNote.DebitNoteId = DebitNoteLine.DebitNoteId
                    INNER JOIN cte_DespatchInfo ON Pack.PackID = cte_DespatchInfo.PackId AND DebitNote.OrderId = cte_DespatchInfo.OrderId
                    INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID
                    INNER JOIN Product ON Pack.ProductID = Product.ProductId
                    INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                    INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId
		            INNER JOIN cte_ReceiptInfo ON cte_ReceiptInfo.PackID = Pack.PackID
                    INNER JOIN InwardsReceipt ON cte_ReceiptInfo.InwardsReceiptId = InwardsReceipt.InwardsReceiptId 
            )
            SELECT
                ProductID,
                DespatchId,
                SourcePackrunId,
                BatchId,
                PaymentAccountId,
                PackedOnDate,
                HarvestDate,
                PickTypeId,
                SUM(Quantity) AS Quantity,
                (SUM(Quantity * Rate) / SUM(Quantity)) AS SalesUnitPrice,
	            InwardsReceiptId,
	            SupplierId,
                SUM(Weight) AS Weight,
                -1 AS CreditTypeId,
                {2} AS DespatchProductSummaryTypeId
            FROM
                cte_base
        ", String.Join(",", despatchIdBatch.ToList()), whereString, 2)

            ' Matches the non-aggregated select columns. There is no credit type to group, because
            ' CreditTypeId is a constant here.
            Dim groupBy As String = "
                GROUP BY
                    ProductID,
                    DespatchId,
                    SourcePackrunId,
                    BatchId,
                    PaymentAccountId,
                    PackedOnDate,
                    HarvestDate,
                    PickTypeId,
	                InwardsReceiptId,
	                SupplierId
            "

            'Execute, and return result'
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, dpFilter, sql, String.Empty, String.Empty, groupBy)
                ' As in AddCreditRows, columns the target table lacks are dropped, and each batch
                ' is merged as soon as it is read.
                inTable.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd), preserveChanges:=True, missingSchemaAction:=MissingSchemaAction.Ignore)
            End Using
        Next

        Return inTable
    End Function

    ''' <summary>
    ''' Sum of price times quantity over the purchase order lines of the receipt's purchase orders
    ''' for this product, or 0 when there are none. Reads the list that InitLookupData filled.
    ''' </summary>
    Public Function GetTotalPurchaseCost(ByVal inwardsReceiptId As Integer, ByVal inwardsProductId As Integer) As Decimal
        Dim result As Decimal = 0D
        Dim tuple As Tuple(Of Integer, Integer, Decimal) = _purchaseCosts.Where(
            Function(x As Tuple(Of Integer, Integer, Decimal)) x.Item1 = inwardsReceiptId AndAlso x.Item2 = inwardsProductId
        ).
        FirstOrDefault()

        If Not tuple Is Nothing Then
            result = tuple.Item3
        End If

        'Return result'
        Return result
    End Function

    ''' <summary>
    ''' Handling-unit charge for the pair, or 0 when InitLookupData found none.
    ''' FetchTotalHandlingUnitCosts shows how the figure builds up per pack.
    ''' </summary>
    Public Function GetTotalHandlingUnitCost(ByVal inwardsReceiptId As Integer, ByVal inwardsProductId As Integer) As Decimal
        Dim result As Decimal = 0D
        Dim tuple As Tuple(Of Integer, Integer, Decimal) = _handlingUnitCosts.Where(
            Function(x As Tuple(Of Integer, Integer, Decimal)) x.Item1 = inwardsReceiptId AndAlso x.Item2 = inwardsProductId
        ).
        FirstOrDefault()

        If Not tuple Is Nothing Then
            result = tuple.Item3
        End If

        'Return result'
        Return result
    End Function

    ''' <summary>
    ''' Pallet charge for the pair, or 0 when InitLookupData found none.
    ''' </summary>
    Public Function GetTotalPalletCost(ByVal inwardsReceiptId As Integer, ByVal inwardsProductId As Integer) As Decimal
        Dim result As Decimal = 0D
        Dim tuple As Tuple(Of Integer, Integer, Decimal) = _palletCosts.Where(
            Function(x As Tuple(Of Integer, Integer, Decimal)) x.Item1 = inwardsReceiptId AndAlso x.Item2 = inwardsProductId
        ).
        FirstOrDefault()

        If Not tuple Is Nothing Then
            result = tuple.Item3
        End If

        'Return result'
        Return result
    End Function

    ''' <summary>
    ''' Shares each sundry cost line of the receipt across the receipt's products and returns this
    ''' product's share per (SundryCostTypeId, CostLineId), leaving out lines whose share is zero.
    ''' Grade and produce restrictions on the cost type narrow which products share each line.
    ''' </summary>
    Public Function GetSundryCosts(ByVal inwardsReceiptId As Integer, ByVal productId As Integer) As Dictionary(Of Tuple(Of Integer, Integer), Decimal) 'Key1= SundryCostTypeId, Key2 = CostLineId'
        'Get the cost data for the requested purchase order and product'
        Dim costs As New Dictionary(Of Tuple(Of Integer, Integer), Decimal)()
        ' CopyToDataTable throws InvalidOperationException on an empty sequence, so the
        ' receipt must have rows in the sundry product data.
        Dim productData As New DataView(_sundryProducts(inwardsReceiptId).CopyToDataTable())
        ' The left joins to the grade and produce tables give one row per grade and produce
        ' pairing of a cost line. Grouping on type and line id rebuilds each line with all of its
        ' pairings.
        Dim costDataByCostTypeAndLine = _sundryData(inwardsReceiptId).GroupBy(Function(dr As DataRow) New With {Key .CostTypeId = dr.NzInt("SundryCostTypeId"), Key .CostLineId = dr.NzInt("CostLineId")})

        For Each costLines In costDataByCostTypeAndLine
            'Filter by product and create table'
            Dim grades As List(Of Integer) = costLines.Select(Function(r As DataRow) r.NzInt("GradeId")).Distinct().ToList()
            Dim produces As List(Of Integer) = costLines.Select(Function(r As DataRow) r.NzInt("ProduceId")).Distinct().ToList()
            Dim sundryProductFilters As New List(Of String)()

            ' productData is reused, so the row filter is rebuilt in full for every cost line. The
            ' receipt condition is always present.
            sundryProductFilters.Add(String.Concat("InwardsReceiptId = ", inwardsReceiptId)) 'Can change this to use the child table data on the lookup if needed, and thus restrict the data to swaps and tips etc.... for now keep simple'

            ' Only a distinct list of exactly one 0 skips the grade filter. Example: grades {0}
            ' add nothing, grades {3, 5} add "GradeId IN (3,5)", and {0, 3} add "GradeId IN
            ' (0,3)". The produce check below works the same way.
            If grades.Count <> 1 OrElse grades(0) <> 0 Then
                sundryProductFilters.Add(String.Format("GradeId IN ({0})", String.Join(",", grades)))
            End If

            If produces.Count <> 1 OrElse produces(0) <> 0 Then
                sundryProductFilters.Add(String.Format("ProduceId IN ({0})", String.Join(",", produces)))
            End If

            ' Joining with AND means a product must match the receipt and every grade or produce
            ' list that was added.
            productData.RowFilter = String.Join(" AND ", sundryProductFilters)

            ' ToTable copies only the rows the filter lets through, so the sums below see just the
            ' products that qualify for this line.
            Dim filteredData As IEnumerable(Of DataRow) = productData.ToTable().AsEnumerable()

            ' When no product qualifies, the line adds nothing for any product.
            If filteredData.Count() > 0 Then
                'Work out the costs for the variable products'
                Dim total As Decimal = costLines(0).NzDec("Total")
                ' Total and ChargeMethodId come from the line's first row. All rows in one group
                ' come from the same sundry cost row and type, so any row would give the same
                ' values.
                Dim cost As Decimal = 0D
                ' If this product was filtered out by grade or produce, it has no rows here and
                ' its share is 0.
                Dim productRows As IEnumerable(Of DataRow) = filteredData.Where(Function(x As DataRow) x.NzInt("ProductId") = productId)
                Select Case costLines(0).NzInt("ChargeMethodId")
                    ' Charge method 17 shares by pack count. A total of 120 over counts of 30
                    ' and 10, with 30 for this product, gives 120 / 40 * 30 = 90. A zero total
                    ' count leaves the cost at 0.
                    Case 17
                        Dim totalUnitQty As Decimal = filteredData.Sum(Function(x As DataRow) x.NzDec("UnitQuantity"))
                        If totalUnitQty <> 0D Then
                            cost = (total / totalUnitQty) * productRows.Sum(Function(x As DataRow) x.NzDec("UnitQuantity"))
                        End If

                    ' Charge method 15 divides the total by 100 before sharing by pack count.
                    ' Example: a total of 500 over counts of 30 and 20, with 30 for this product,
                    ' gives (500 / 100) / 50 * 30 = 3. A zero total count leaves the cost at 0.
                    Case 15
                        Dim totalUnitQty As Decimal = filteredData.Sum(Function(x As DataRow) x.NzDec("UnitQuantity"))
                        If totalUnitQty <> 0D Then
                            cost = ((total / 100D) / totalUnitQty) * productRows.Sum(Function(x As DataRow) x.NzDec("UnitQuantity"))
                        End If

                    ' Every other charge method shares by weight. A total of 50 over 200 and
                    ' 300 kg, with 200 kg for this product, gives 50 / 500 * 200 = 20. A zero
                    ' total weight leaves the cost at 0.
                    Case Else 'Split by weight, note weight calculations much exclude the total kgs sold, go with just the actual quantity for now'
                        Dim totalProductWeight As Decimal = filteredData.Sum(Function(x As DataRow) x.NzDec("Weight"))
                        If totalProductWeight <> 0D Then
                            cost = (total / totalProductWeight) * productRows.Sum(Function(x As DataRow) x.NzDec("Weight"))
                        End If
                End Select

                ' Only nonzero shares are stored. Each group key is distinct, so Add never meets a
                ' duplicate.
                If cost <> 0D Then
                    costs.Add(New Tuple(Of Integer, Integer)(costLines.Key.CostTypeId, costLines.Key.CostLineId), cost)
                End If
            End If
        Next

        'Return result'
        Return costs
    End Function

    ''' <summary>
    ''' Sums quantity times rate per (SundryCostTypeId, CostLineId) for the stored cost rows of one
    ''' parent and product, dropping zero totals. The parent enum is cast to its integer for the
    ''' key. A key with no rows gives an empty lookup group and so an empty dictionary.
    ''' </summary>
    Public Function GetStoredCosts(ByVal uniqueParentId As Integer, ByVal productId As Integer, ByVal parent As CharacteristicParent.CharacteristicParentIndex) As Dictionary(Of Tuple(Of Integer, Integer), Decimal) 'Key1= SundryCostTypeId, Key2 = CostLineId'
        'Get the cost data for the requested purchase order and product'
        Dim key As String = String.Format("{0},{1},{2}", uniqueParentId, CInt(parent), productId)
        ' Keys are (SundryCostTypeId, CostLineId), and grouping makes each key occur only once.
        Dim costs As New Dictionary(Of Tuple(Of Integer, Integer), Decimal)()
        'With Lookups, we dont need to do the .NET where, so wil skip it for now, just the group!'
        Dim costDataByCostTypeAndLine = _storedCostDataLookup(key).GroupBy(Function(dr As DataRow) New With {Key .SundryCostTypeId = dr.NzInt("SundryCostTypeId"), Key .CostLineId = dr.NzInt("CostLineId")})


        For Each costLines In costDataByCostTypeAndLine
            ' Several rows can share a line when they differ in rate or despatch, and their
            ' products add up: 10 at 1.5 plus 4 at 2 gives 23.
            Dim cost As Decimal = costLines.Sum(Function(x As DataRow) x.NzDec("Quantity") * x.NzDec("Rate"))

            If cost <> 0D Then
                costs.Add(New Tuple(Of Integer, Integer)(costLines.Key.SundryCostTypeId, costLines.Key.CostLineId), cost)
            End If
        Next

        'Return result'
        Return costs
    End Function

    ''' <summary>
    ''' Loads only the tips onto this packrun, without following source runs as
    ''' PopulateTippedRecords does. An empty result is cached too, so this method queries a run at
    ''' most once.
    ''' </summary>
    Public Function GetTippedRecords(ByVal tippedOnPackrunId As Integer) As List(Of DataRow)
        If Not _tippedRecords.ContainsKey(tippedOnPackrunId) Then
            _tippedRecords.Add(tippedOnPackrunId, FetchTippedRecords({tippedOnPackrunId}.ToList()).AsEnumerable().ToList())
        End If

        Return _tippedRecords(tippedOnPackrunId)
    End Function

    ''' <summary>
    ''' Sums the cached per-product kilograms for the run, loading them on first use. Packs with
    ''' status 4 or without a positive pallet id are not counted, and a run with no counted packs
    ''' gives 0.
    ''' </summary>
    Public Function GetTotalKgsProducedForRun(ByVal packrunId As Integer) As Decimal
        If Not _totalKgsProducedForRuns.ContainsKey(packrunId) Then
            _totalKgsProducedForRuns.Add(packrunId, FetchTotalKgsProducedForRun(packrunId))
        End If

        Dim kgsList As Dictionary(Of Integer, Decimal) = _totalKgsProducedForRuns(packrunId)

        Return kgsList.Sum(Function(kvp As KeyValuePair(Of Integer, Decimal)) kvp.Value)
    End Function

    ''' <summary>
    ''' Shares its cache with GetTotalKgsProducedForRun. A product with no counted packs in the run
    ''' is not a key, so the indexer throws KeyNotFoundException.
    ''' </summary>
    Public Function GetTotalKgsProducedForProduct(ByVal packrunId As Integer, ByVal productId As Integer) As Decimal
        If Not _totalKgsProducedForRuns.ContainsKey(packrunId) Then
            _totalKgsProducedForRuns.Add(packrunId, FetchTotalKgsProducedForRun(packrunId))
        End If

        Return _totalKgsProducedForRuns(packrunId)(productId)
    End Function

    Public Function GetSaleUnitPrice(ByVal despatchId As Integer, ByVal productId As Integer, ByVal supplierId As Integer, weight As Decimal) As Decimal
        ' A lazy load covers only this despatch and is kept. Later calls for other despatches then
        ' find no rows and return 0, unless InitLookupData loaded all of them.
        If _salesInvoiceData Is Nothing Then
            _salesInvoiceData = FetchSalesInvoiceData({despatchId}.ToList())
        End If

        Dim rpUnitPrice As Decimal
        ' Tries the exact supplier first, then a row stored with supplier -1, and last any row for
        ' the despatch and product whatever its supplier.
        Dim row As DataRow = _salesInvoiceData.Rows.Find({despatchId, productId, supplierId})

        If row Is Nothing Then
            row = _salesInvoiceData.Rows.Find({despatchId, productId, -1})
        End If

        If row Is Nothing Then
            row = _salesInvoiceData.AsEnumerable().Where(Function(r As DataRow) r.NzInt("DespatchId") = despatchId And r.NzInt("ProductId") = productId).FirstOrDefault()
        End If

        If Not row Is Nothing Then
            rpUnitPrice = row.NzDec("UnitPrice")
            ' For order unit type 1 the price is scaled by the weight, so the result is a line
            ' amount: a price of 2.5 and a weight of 12 give 30. Other unit types return the
            ' stored price per unit.
            If row.NzInt("OrderUnitTypeId") = 1 Then
                rpUnitPrice *= weight
            End If
        Else
            ' When no invoice row matches, the price is 0.
            rpUnitPrice = 0D
        End If

        Return rpUnitPrice
    End Function

    'Public Functions, do not close the connection'
    Public Sub PopulateTippedRecords(ByVal tippedOnPackrunIds As List(Of Integer))
        'Remove any -1 entries'
        If tippedOnPackrunIds.Contains(-1) Then
            ' Changes the caller's list, and List.Remove takes out only the first -1.
            tippedOnPackrunIds.Remove(-1)
        End If

        'Exit if there are no packrun ids'
        If tippedOnPackrunIds.Count = 0 Then
            Return
        End If

        'Fetch results'
        Dim queryResult As New DataTable()
        ' The first argument collects every run already visited and grows during the walk. The
        ' second holds the runs to query at the current level.
        RecursiveTippedDataFetch(tippedOnPackrunIds, tippedOnPackrunIds.ToList, queryResult) 'We need to make sure the id's we initially pass in are still fetched, so pass in a copy!'

        'Populate lookup with results'
        For Each group As IGrouping(Of Integer, DataRow) In queryResult.AsEnumerable().GroupBy(Function(dr As DataRow) dr.NzInt("TippedPackrunId"))
            If Not _tippedRecords.ContainsKey(group.Key) Then
                _tippedRecords.Add(group.Key, group.ToList())
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the tip chain one level per call. It fetches the tips onto the given runs, collects
    ''' their source runs, drops -1 and any run already visited, then recurses on the rest. Example:
    ''' start with [5]; run 5 has tips from 7 and 8, so the list becomes [5, 7, 8] and runs 7 and 8
    ''' are queried next. If 7 was tipped from 5, run 5 is already known and the walk stops. Each
    ''' call adds only new runs, so a cycle ends.
    ''' </summary>
    Private Sub RecursiveTippedDataFetch(ByVal allPackrunIds As List(Of Integer), ByVal tippedOnPackrunIds As List(Of Integer), ByVal allTippedData As DataTable)
        'Fetch tip data from the DB for the passed in list of packrun Id's'
        Dim queryResult As DataTable = FetchTippedRecords(tippedOnPackrunIds)
        ' Rows from every level pile up in the one table the caller passed.
        allTippedData.Merge(queryResult)

        'Fetch the distinct list of source packrun ids in this tip data, exclude -1
        Dim sourcePackrunIds As List(Of Integer) = queryResult.AsEnumerable().Select(Function(x As DataRow) x.NzInt("SourcePackrunId")).Distinct().ToList()
        If sourcePackrunIds.Contains(-1) Then
            sourcePackrunIds.Remove(-1)
        End If

        'Now only keep the source packrun Id's that we have not yet fetched, to prevent duplicates in recursive calls '
        sourcePackrunIds = sourcePackrunIds.Except(allPackrunIds).ToList()

        'Add these new ones onto the list of packruns
        allPackrunIds.AddRange(sourcePackrunIds)

        'Fetch any records that are from a packrun we tipped from, to check for nested tips further down the chain'
        If sourcePackrunIds.Count > 0 Then
            RecursiveTippedDataFetch(allPackrunIds, sourcePackrunIds, allTippedData)
        End If
    End Sub

    ''' <summary>
    ''' Bulk form of the lazy load in GetTotalKgsProducedForRun. It uses the same filters (pack
    ''' status not 4, pallet id above 0), so both give the same figures, and runs already cached are
    ''' left as they are. The caller's list loses its first -1.
    ''' </summary>
    Public Sub PopulateTotalKgsProducedForRun(ByVal packrunIds As List(Of Integer))
        'Remove any -1 entries'
        If packrunIds.Contains(-1) Then
            packrunIds.Remove(-1)
        End If

        'Exit if there are no packrun ids'
        If packrunIds.Count = 0 Then
            Return
        End If

        'Fetch results in batches'
        For Each packrunBatch As IEnumerable(Of Integer) In packrunIds.InBatches(1000)
            Dim filterArguments As New Pack.FilterArguments()
            filterArguments.PackStatusId("<>") = 4
            ' All packrun ids of this batch of 1000 filter PackJob, so one query covers many runs.
            filterArguments.AddParameter("[dbo].[PackJob]", "PackrunID", DbType.Int32, packrunBatch.ToList(), "=")
            filterArguments.PalletId(">") = 0
            Dim whereArgument As String = Data.CreateWhereFromArrayList(filterArguments)
            Dim selectString As String = "SELECT Pack.ProductId
                , PackJob.PackrunId
                , SUM(Pack.Weight) AS Weight
                FROM Pack INNER JOIN
                PackJob ON Pack.PackJobID = PackJob.PackJobID"
            Dim groupByString As String = " GROUP BY Pack.ProductId, PackJob.PackrunId"

            Try
                'Execute, and store total kgs'
                Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, filterArguments, selectString, whereArgument, "", groupByString)
                    sqlCmd.CommandTimeout = 600
                    Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)

                    'Populate lookup with results'
                    For Each group As IGrouping(Of Integer, DataRow) In queryResult.AsEnumerable().GroupBy(Function(dr As DataRow) dr.NzInt("PackrunId"))
                        If Not _totalKgsProducedForRuns.ContainsKey(group.Key) Then
                            _totalKgsProducedForRuns.Add(group.Key, group.ToDictionary(Function(x As DataRow) x.NzInt("ProductId"), Function(x As DataRow) x.NzDec("Weight")))
                        End If
                    Next
                End Using
            Catch e As Exception
                Throw New Exception(String.Format("Error fetching total kgs for run: {0}", e.Message))
            End Try
        Next
    End Sub

    'Private Methods'
    Private Function FetchTotalKgsForInwardsReceiptProducts(ByVal inwardsReceiptIds As List(Of Integer), ByVal productIds As List(Of Integer)) As List(Of Tuple(Of Integer, Integer, Decimal, Decimal))
        'Define result'
        Dim totalKgs As New List(Of Tuple(Of Integer, Integer, Decimal, Decimal))() 'Inwards Receipt Id, Product Id, Weight, Unit Quantity'

        'Load data from query'
        Dim sqlSelect As String = "SELECT InwardsReceiptPack.InwardsReceiptId, Pack.ProductId, SUM(Pack.Weight) AS Weight, COUNT(Pack.PackId) AS Quantity FROM Pack INNER JOIN InwardsReceiptPack ON Pack.PackId = InwardsReceiptPack.PackId"
        ' Groups by receipt and product: Weight sums the pack weights and Quantity counts the
        ' packs, leaving out packs with status 4.
        Dim sqlGroup As String = "GROUP BY InwardsReceiptPack.InwardsReceiptId, Pack.ProductId"

        ' Every receipt batch meets every product batch, so 2500 receipt ids and 1500 product ids
        ' run 3 × 2 = 6 queries. With distinct ids, each pair falls into exactly one combination
        ' and is returned only once.
        For Each inwardsBatch As IEnumerable(Of Integer) In inwardsReceiptIds.InBatches(1000)
            For Each productBatch As IEnumerable(Of Integer) In productIds.InBatches(1000)
                Dim packFilter As New BusinessObjects.Pack.FilterArguments()
                packFilter.PackStatusId("<>") = 4
                packFilter.AddParameter("[dbo].[Pack]", "ProductID", DbType.Int32, productBatch.ToList(), "=")
                packFilter.AddParameter("[dbo].[InwardsReceiptPack]", "InwardsReceiptId", DbType.Int32, inwardsBatch.ToList(), "=")
                Dim where As String = Data.CreateWhereFromArrayList(packFilter)

                Try
                    'Execute, and store total kgs'
                    Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, packFilter, sqlSelect, where, "", sqlGroup)
                        sqlCmd.CommandTimeout = 600
                        Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)
                        For Each row As DataRow In queryResult.Rows
                            totalKgs.Add(New Tuple(Of Integer, Integer, Decimal, Decimal)(row.NzInt("InwardsReceiptId"), row.NzInt("ProductId"), row.NzDec("Weight"), row.NzDec("Quantity")))
                        Next
                    End Using
                Catch e As Exception
                    Throw New Exception(String.Format("Error fetching total kgs for Inwards receipt products: {0}", e.Message))
                End Try
            Next
        Next

        'Return result'
        Return totalKgs
    End Function

    Private Function FetchTotalPurchaseCosts(ByVal inwardsReceiptIds As List(Of Integer), ByVal productIds As List(Of Integer)) As List(Of Tuple(Of Integer, Integer, Decimal))
        'Define result'
        Dim totalCosts As New List(Of Tuple(Of Integer, Integer, Decimal))() 'InwardsReceiptId, ProductId, Cost'

        'Define SQL'
        Dim sqlSelect As String = "SELECT InwardsReceipt.InwardsReceiptId, PurchaseOrderLine.ProductId, SUM(PurchaseOrderLine.Price * PurchaseOrderLine.Quantity) AS TotalCost FROM PurchaseOrderLine INNER JOIN PurchaseOrder ON PurchaseOrderLine.PurchaseOrderId = PurchaseOrder.PurchaseOrderId INNER JOIN InwardsReceipt ON PurchaseOrder.InwardsReceiptId = InwardsReceipt.InwardsReceiptId"
        ' Line cost is PurchaseOrderLine price times quantity, summed over every purchase order of
        ' the receipt for the product.
        Dim sqlGroup As String = "GROUP BY InwardsReceipt.InwardsReceiptId, PurchaseOrderLine.ProductId"

        For Each inwardsBatch As IEnumerable(Of Integer) In inwardsReceiptIds.InBatches(1000)
            For Each productBatch As IEnumerable(Of Integer) In productIds.InBatches(1000)
                Dim inwardsReceiptFilter As New BusinessObjects.InwardsReceipt.FilterArguments()
                inwardsReceiptFilter.AddParameter("[dbo].[PurchaseOrderLine]", "ProductId", DbType.Int32, productBatch.ToList(), "=")
                inwardsReceiptFilter.AddParameter("[dbo].[InwardsReceipt]", "InwardsReceiptId", DbType.Int32, inwardsBatch.ToList(), "=")
                Dim where As String = Data.CreateWhereFromArrayList(inwardsReceiptFilter)

                Try
                    'Execute, and store purchase costs'
                    Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, inwardsReceiptFilter, sqlSelect, where, "", sqlGroup)
                        sqlCmd.CommandTimeout = 600
                        Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)

                        For Each row As DataRow In queryResult.Rows
                            totalCosts.Add(New Tuple(Of Integer, Integer, Decimal)(row.NzInt("InwardsReceiptId"), row.NzInt("ProductId"), row.NzDec("TotalCost")))
                        Next
                    End Using
                Catch e As Exception
                    Throw New Exception(String.Format("Error fetching purchase cost data: {0}", e.Message))
                End Try
            Next
        Next

        'Return result'
        Return totalCosts
    End Function

    Private Function FetchTotalHandlingUnitCosts(ByVal inwardsReceiptIds As List(Of Integer), ByVal productIds As List(Of Integer)) As List(Of Tuple(Of Integer, Integer, Decimal))
        'Define result'
        Dim totalCosts As New List(Of Tuple(Of Integer, Integer, Decimal))() 'InwardsReceiptId, ProductId, Cost'

        'Define SQL'
        Dim sqlSelect As String = "SELECT InwardsReceipt.InwardsReceiptId, Product.ProductId, SUM(PurchaseOrderHandlingUnitSummary.ChargeRate) AS TotalCost FROM dbo.Pack INNER JOIN dbo.InwardsReceiptPack ON dbo.Pack.PackID = dbo.InwardsReceiptPack.PackId INNER JOIN dbo.InwardsReceipt ON dbo.InwardsReceiptPack.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId INNER JOIN dbo.Product ON dbo.Pack.ProductID = dbo.Product.ProductId INNER JOIN dbo.PurchaseOrderHandlingUnitSummary ON dbo.Product.HandlingUnitId = dbo.PurchaseOrderHandlingUnitSummary.HandlingUnitId INNER JOIN dbo.PurchaseOrder ON dbo.InwardsReceipt.InwardsReceiptId = dbo.PurchaseOrder.InwardsReceiptId AND dbo.PurchaseOrderHandlingUnitSummary.PurchaseOrderId = dbo.PurchaseOrder.PurchaseOrderId"
        ' Each pack of the receipt joins the handling-unit summary line of its product's handling
        ' unit on the receipt's purchase order. The charge rate is therefore added once per pack:
        ' 20 packs at a rate of 0.5 give 10.
        Dim sqlGroup As String = "GROUP BY InwardsReceipt.InwardsReceiptId, Product.ProductId"

        For Each inwardsBatch As IEnumerable(Of Integer) In inwardsReceiptIds.InBatches(1000)
            For Each productBatch As IEnumerable(Of Integer) In productIds.InBatches(1000)
                Dim inwardsReceiptFilter As New BusinessObjects.InwardsReceipt.FilterArguments()
                inwardsReceiptFilter.AddParameter("[dbo].[Product]", "ProductId", DbType.Int32, productBatch.ToList(), "=")
                inwardsReceiptFilter.AddParameter("[dbo].[InwardsReceipt]", "InwardsReceiptId", DbType.Int32, inwardsBatch.ToList(), "=")
                Dim where As String = Data.CreateWhereFromArrayList(inwardsReceiptFilter)

                Try
                    'Execute, and store handling unit costs'
                    Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, inwardsReceiptFilter, sqlSelect, where, "", sqlGroup)
                        sqlCmd.CommandTimeout = 600
                        Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)

                        For Each row As DataRow In queryResult.Rows
                            totalCosts.Add(New Tuple(Of Integer, Integer, Decimal)(row.NzInt("InwardsReceiptId"), row.NzInt("ProductId"), row.NzDec("TotalCost")))
                        Next
                    End Using
                Catch e As Exception
                    Throw New Exception(String.Format("Error fetching handling unit cost data: {0}", e.Message))
                End Try
            Next
        Next

        'Return result'
        Return totalCosts
    End Function

    Private Function FetchTotalPalletCosts(ByVal inwardsReceiptIds As List(Of Integer), ByVal productIds As List(Of Integer)) As List(Of Tuple(Of Integer, Integer, Decimal))
        'Define result'
        Dim totalCosts As New List(Of Tuple(Of Integer, Integer, Decimal))() 'InwardsReceiptId, ProductId, Cost'

        'Define SQL'
        Dim sqlSelect As String = "SELECT InwardsReceipt.InwardsReceiptId, Pallet.ProductId, SUM(PurchaseOrderPalletSummary.ChargeRate) AS TotalCost FROM Pallet INNER JOIN InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId INNER JOIN PurchaseOrder ON InwardsReceipt.InwardsReceiptId = PurchaseOrder.InwardsReceiptId INNER JOIN PurchaseOrderPalletSummary ON PurchaseOrder.PurchaseOrderId = PurchaseOrderPalletSummary.PurchaseOrderId AND Pallet.PalletTypeId = PurchaseOrderPalletSummary.PalletTypeId"
        ' Each receipted pallet joins the summary line for its pallet type on the receipt's
        ' purchase order, so the charge rate is added once per pallet: 3 pallets of a product at
        ' 12 give 36. ProductId here is the pallet's own product.
        Dim sqlGroup As String = "GROUP BY InwardsReceipt.InwardsReceiptId, Pallet.ProductId"

        For Each inwardsBatch As IEnumerable(Of Integer) In inwardsReceiptIds.InBatches(1000)
            For Each productBatch As IEnumerable(Of Integer) In productIds.InBatches(1000)
                Dim inwardsReceiptFilter As New BusinessObjects.InwardsReceipt.FilterArguments()
                inwardsReceiptFilter.AddParameter("[dbo].[Pallet]", "ProductId", DbType.Int32, productBatch.ToList(), "=")
                inwardsReceiptFilter.AddParameter("[dbo].[InwardsReceipt]", "InwardsReceiptId", DbType.Int32, inwardsBatch.ToList(), "=")
                Dim where As String = Data.CreateWhereFromArrayList(inwardsReceiptFilter)

                Try
                    'Execute, and store pallet costs'
                    Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, inwardsReceiptFilter, sqlSelect, where, "", sqlGroup)
                        sqlCmd.CommandTimeout = 600
                        Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)

                        For Each row As DataRow In queryResult.Rows
                            totalCosts.Add(New Tuple(Of Integer, Integer, Decimal)(row.NzInt("InwardsReceiptId"), row.NzInt("ProductId"), row.NzDec("TotalCost")))
                        Next
                    End Using
                Catch e As Exception
                    Throw New Exception(String.Format("Error fetching pallet cost data: {0}", e.Message))
                End Try
            Next
        Next

        'Return result'
        Return totalCosts
    End Function

    ''' <summary>
    ''' Loads every stored cost line on a pallet line, turning UniqueParentId into the despatch or
    ''' packrun it belongs to. Characteristic parent 1 reads the despatch of the DespatchSundryCost,
    ''' 2 the credited despatch from cte_CreditDespatches, 4 the packrun of the
    ''' PackrunOperationalCost, and 8 the despatch from cte_DebitDespatches. The raw UniqueParentId
    ''' is kept as CostLineId.
    ''' </summary>
    Private Function FetchStoredCostData() As DataTable
        Dim result As New DataTable()

        ' cte_CreditDespatches matches credited packs to their pallet line on product, batch, job,
        ' QC lot and the pick and quality fields, comparing dates at day level. DATEADD(dd, 0,
        ' DATEDIFF(dd, 0, x)) turns a 14:35 timestamp into midnight of that day. The credit join
        ' further down ties a line only to the credit note that owns its operational cost. Both
        ' placeholders receive 8, the same value listed in the where clause.
        Dim sqlSelect As String = String.Format(
            "
            WITH cte_CreditDespatches AS (
                SELECT		
		                Despatch.DespatchID,
		                PalletLine.PalletLineId,
		                CreditNoteLine.CreditNoteId
                FROM		
		                CreditNote
		                INNER JOIN CreditNoteLine ON CreditNote.CreditNoteID = CreditNoteLine.CreditNoteId 
		                INNER JOIN CreditPack ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId
		                INNER JOIN Pack ON CreditPack.PackId = Pack.PackID
		                INNER JOIN [Order] ON [Order].OrderID = CreditNote.OrderId
		                INNER JOIN Despatch ON [Order].OrderID = Despatch.OrderID
		                INNER JOIN DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId AND Pack.PackID = DespatchPack.PackId
		                INNER JOIN PalletLine ON PalletLine.PalletId = Pack.PalletID
							AND PalletLine.ProductId = Pack.ProductID
							AND PalletLine.BatchId = Pack.BatchId
							AND PalletLine.PackJobId = Pack.PackJobID
							AND PalletLine.PackrunQcLotId = Pack.PackrunQcLotId
							AND PalletLine.PackDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate))
							AND PalletLine.HarvestDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate))
							AND PalletLine.DisplayUntilDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.DisplayUntilDate))
							AND PalletLine.BestBeforeDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.BestBeforeDate))
							AND PalletLine.FairTrade = Pack.FairTrade 
							AND PalletLine.PickerId = Pack.PickerId 
							AND PalletLine.PickRateId = Pack.PickRateId 
							AND PalletLine.FieldPackQualityId = Pack.FieldPackQualityId 
                GROUP BY
		                Despatch.DespatchID,
		                PalletLine.PalletLineId,
		                CreditNoteLine.CreditNoteId
            ), 
            cte_DebitDespatches AS (
                SELECT
                    Despatch.DespatchID,
                    PalletLine.PalletLineId,
                    DebitPallet.DebitNoteId
                FROM
                    Despatch
                    INNER JOIN DespatchPallet ON Despatch.DespatchID = DespatchPallet.DespatchId
					INNER JOIN PalletLine ON DespatchPallet.PalletId = PalletLine.PalletId
                    INNER JOIN DebitPallet ON DebitPallet.PalletId = PalletLine.PalletId 
            )
            SELECT
                PalletLine.ProductId,
                PalletLineStoredCost.CharacteristicParentId,
                SUM(PalletLineStoredCost.Quantity) AS Quantity,
                PalletLineStoredCost.Rate,
                CASE PalletLineStoredCost.CharacteristicParentId WHEN 1 THEN (
                    SELECT
                        DespatchId
                    FROM
                        DespatchSundryCost
                    WHERE
                        DespatchSundryCostId = PalletLineStoredCost.UniqueParentId
                ) WHEN 2 THEN (
                    cte_CreditDespatches.DespatchId
                ) WHEN 4 THEN (
                    SELECT
                        PackrunId
                    FROM
                        PackrunOperationalCost
                    WHERE
                        PackrunOperationalCostId = PalletLineStoredCost.UniqueParentId
                ) WHEN {0} THEN (
                    cte_DebitDespatches.DespatchId
                ) ELSE -1 END AS UniqueParentId,
                PalletLineStoredCost.UniqueParentId AS CostLineId,
                PalletLineStoredCost.SundryCostTypeId
            FROM
                PalletLineStoredCost
                INNER JOIN PalletLine ON PalletLineStoredCost.PalletLineId = PalletLine.PalletLineId
                LEFT OUTER JOIN cte_CreditDespatches ON PalletLineStoredCost.PalletLineId = cte_CreditDespatches.PalletLineId AND 
                    cte_CreditDespatches.CreditNoteId = (
                        SELECT CreditNoteOperationalCost.CreditNoteId FROM CreditNoteOperationalCost 
                        WHERE CreditNoteOperationalCost.CreditNoteOperationalCostId = PalletLineStoredCost.UniqueParentId AND PalletLineStoredCost.CharacteristicParentId = 2
                    )
                LEFT OUTER JOIN cte_DebitDespatches ON PalletLineStoredCost.PalletLineId = cte_DebitDespatches.PalletLineId
                    AND cte_DebitDespatches.DebitNoteId = (
                        SELECT DebitNoteOperationalCost.DebitNoteId FROM DebitNoteOperationalCost
                        WHERE DebitNoteOperationalCost.DebitNoteOperationalCostId = PalletLineStoredCost.UniqueParentId AND PalletLineStoredCost.CharacteristicParentId = {1}
                    )",
                8,
                8
        )

        ' Grouping by both CTE despatch ids keeps the quantities for different despatches of one
        ' stored line apart.
        Dim groupByString As String = "
            GROUP BY
                PalletLine.ProductId,
                PalletLineStoredCost.CharacteristicParentId,
                PalletLineStoredCost.Rate,
                PalletLineStoredCost.UniqueParentId,
                PalletLineStoredCost.SundryCostTypeId,
                cte_CreditDespatches.DespatchID,
                cte_DebitDespatches.DespatchID
        "

        'Define argument struct here so we are free to add embedded XML parameters in other parts of this function'
        Dim filterArguments As New FilterArguments()
        ' The where clause is written as a literal rather than built from filterArguments.
        ' Limiting parents to 1, 2, 4 and 8 means the CASE's ELSE -1 branch is not reached.
        Dim whereString As String = "WHERE PalletLineStoredCost.PalletLineId > 0 AND PalletLineStoredCost.CharacteristicParentId IN (1,2,4,8)"

        Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, filterArguments, sqlSelect, whereString, "", groupByString)
            sqlCmd.CommandTimeout = 600
            result = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)
        End Using

        'Return result'
        Return result
    End Function

    Public Function FetchOperationalCosts(ByVal despatchIds() As Integer) As IMethodResult
        ' Public entry to RefreshOperationalCosts. Exceptions come back inside the IMethodResult
        ' instead of being thrown.
        Return RefreshOperationalCosts(despatchIds)
    End Function

    Public Function GetDespatchCost(ByVal despatchCostId As Integer) As DataRow
        ' Needs the operational costs loaded first. An unknown id gives Nothing, and when several
        ' rows share an id the first is returned.
        If _despatchCosts.Contains(despatchCostId) Then
            Return _despatchCosts(despatchCostId).FirstOrDefault()
        Else
            Return Nothing
        End If
    End Function

    Public Function GetCreditCost(ByVal creditCostId As Integer) As DataRow
        ' Same contract as GetDespatchCost, over the credit cost lookup.
        If _creditCosts.Contains(creditCostId) Then
            Return _creditCosts(creditCostId).FirstOrDefault()
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rows accumulate across batches of 2000 despatch ids, and both lookups are rebuilt from all
    ''' rows gathered so far after each batch, so after the loop they cover every batch. On an
    ''' exception, the lookups keep whatever the last finished rebuild set, and a failed result is
    ''' returned.
    ''' </summary>
    Private Function RefreshOperationalCosts(ByVal despatchIds() As Integer) As IMethodResult
        Dim despatchCostRows As New List(Of DataRow)()
        Dim creditCostRows As New List(Of DataRow)()
        Try
            For Each despatchArray As IEnumerable(Of Integer) In despatchIds.InBatches(2000)
                despatchCostRows.AddRange(FetchDespatchCosts(despatchArray.ToArray()).AsEnumerable())
                _despatchCosts = despatchCostRows.ToLookup(Function(dr As DataRow) dr.NzInt("DespatchSundryCostId"))
                creditCostRows.AddRange(FetchCreditCosts(despatchArray.ToArray()).AsEnumerable())
                _creditCosts = creditCostRows.ToLookup(Function(dr As DataRow) dr.NzInt("CreditNoteOperationalCostId"))
            Next
        Catch e As Exception
            ' The exception becomes a failed MethodResult, which Init hands straight back to its
            ' caller.
            Return New MethodResult(e)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function FetchDespatchCosts(ByVal despatchIds() As Integer) As DataTable
        Dim costPicker As New DespatchSundryCost.FilterArguments() With {
            .DespatchIds = despatchIds.ToList()
        }

        ' Returns the DespatchSundryCost rows for the given despatches with the CreditToCustomer
        ' property added.
        Return New DespatchSundryCost(_sysArgs, _dbTrans).FetchListWithProperties(costPicker, {"CreditToCustomer"})
    End Function

    Private Function FetchCreditCosts(ByVal despatchIds() As Integer) As DataTable
        ' The despatch filter limits which orders are scanned for credit note operational costs.
        Dim costPicker As New Despatch.FilterArguments() With {
            .Ids = despatchIds.ToList()
        }

        Dim propertyIds As String() = {"CreditNoteOperationalCostId", "CreditToCustomer"}
        Dim commandString As String = String.Concat(
            "SELECT ",
            String.Join(",", propertyIds),
            "
                    FROM
                        [Order]
                        INNER JOIN Despatch ON [Order].OrderID = Despatch.OrderID
                        INNER JOIN CreditNote ON [Order].OrderID = CreditNote.OrderId
                        INNER JOIN CreditNoteOperationalCost ON CreditNote.CreditNoteID = CreditNoteOperationalCost.CreditNoteId
                "
        )
        ' Grouping on every selected column returns each credit note operational cost of the
        ' despatches' orders once, however many despatches share that order.
        Dim groupBy As String = String.Concat(" GROUP BY ", String.Join(",", propertyIds))

        Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, costPicker, commandString, "", String.Empty, groupBy)
            ' A 300-second limit, half that of the other queries.
            sqlCmd.CommandTimeout = 5 * 60
            Return Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' Sends two statements per batch of 2000 receipts in one command, so each data set holds two
    ''' tables: per-product pack counts and weights first, then sundry cost lines. Later batches are
    ''' merged into the first data set, keeping the two tables in that order.
    ''' </summary>
    Private Sub FetchSundryCostData(ByVal inwardsReceiptIds As List(Of Integer))
        Dim sundryProductDataSet As DataSet = Nothing
        For Each batch As IEnumerable(Of Integer) In inwardsReceiptIds.InBatches(2000)
            Dim inArgs As New InwardsReceipt.FilterArguments()
            inArgs.AddParameter("[dbo].[InwardsReceipt]", "InwardsReceiptId", DbType.Int32, batch.ToList(), "=")
            Dim inArgsString As String = Data.CreateWhereFromArrayList(inArgs)

            Dim sundryProductDataCmd As String = "SELECT dbo.InwardsReceipt.InwardsReceiptId, dbo.Product.ProductId, dbo.Product.GradeId, dbo.Product.ProduceId, COUNT(dbo.Pack.PackID) AS UnitQuantity, SUM(dbo.Pack.Weight) AS Weight FROM dbo.InwardsReceiptPack INNER JOIN dbo.Pack ON dbo.InwardsReceiptPack.PackId = dbo.Pack.PackID INNER JOIN dbo.Product ON dbo.Pack.ProductID = dbo.Product.ProductId INNER JOIN dbo.InwardsReceipt ON dbo.InwardsReceiptPack.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId " & inArgsString & " GROUP BY dbo.InwardsReceipt.InwardsReceiptId, dbo.Product.ProductId, dbo.Product.GradeId, dbo.Product.ProduceId;"

            ' The DeletedDate condition is added only after the first statement's where clause was
            ' built, so it limits the cost lines but not the product figures.
            inArgs.AddParameter("[dbo].[PurchaseOrderSundryCost]", "DeletedDate", Now, ">")
            inArgsString = Data.CreateWhereFromArrayList(inArgs)
            ' Total is the sundry cost's quantity times its price per unit. The left joins to
            ' grade and produce repeat a cost line once per pairing, and GetSundryCosts groups
            ' those rows back together.
            sundryProductDataCmd &= "SELECT dbo.InwardsReceipt.InwardsReceiptId, dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.ChargeMethodId, dbo.PurchaseOrderSundryCost.Quantity * dbo.PurchaseOrderSundryCost.PricePerUnit AS Total, dbo.SundryCostTypeProduce.ProduceId, dbo.SundryCostTypeGrade.GradeId, dbo.PurchaseOrderSundryCost.PurchaseOrderSundryCostId AS CostLineId FROM dbo.SundryCostType INNER JOIN dbo.PurchaseOrderSundryCost ON dbo.SundryCostType.SundryCostTypeId = dbo.PurchaseOrderSundryCost.SundryCostTypeId INNER JOIN dbo.PurchaseOrder ON dbo.PurchaseOrderSundryCost.PurchaseOrderId = dbo.PurchaseOrder.PurchaseOrderId INNER JOIN dbo.InwardsReceipt ON dbo.PurchaseOrder.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId LEFT OUTER JOIN dbo.SundryCostTypeGrade ON dbo.SundryCostType.SundryCostTypeId = dbo.SundryCostTypeGrade.SundryCostTypeId LEFT OUTER JOIN dbo.SundryCostTypeProduce ON dbo.SundryCostType.SundryCostTypeId = dbo.SundryCostTypeProduce.SundryCostTypeId" & inArgsString

            ' Both where strings come from the same inArgs, which is passed here with empty clause
            ' arguments because the SQL already contains them.
            Using sundryProductCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, inArgs, sundryProductDataCmd, "", "", "")
                sundryProductCmd.CommandTimeout = 600
                If sundryProductDataSet Is Nothing Then
                    sundryProductDataSet = Data.ExecuteDataSet(_sysArgs, _dbTrans, sundryProductCmd)
                Else
                    Dim tempDataSet As DataSet = Data.ExecuteDataSet(_sysArgs, _dbTrans, sundryProductCmd)
                    sundryProductDataSet.Merge(tempDataSet)
                End If
            End Using
        Next

        ' Table 0 holds the product figures and table 1 the cost lines, following the order of the
        ' two statements.
        _sundryProducts = sundryProductDataSet.Tables(0).AsEnumerable().ToLookup(Function(dr As DataRow) dr.NzInt("InwardsReceiptId"))
        _sundryData = sundryProductDataSet.Tables(1).AsEnumerable().ToLookup(Function(dr As DataRow) dr.NzInt("InwardsReceiptId"))
    End Sub

    ''' <summary>
    ''' Returns, per tipped-on run, the tipped weight of each product by source run, receipt,
    ''' supplier and batch, plus payment account and pick type when enabled. SourcePackrunId is the
    ''' field RecursiveTippedDataFetch follows to the next level.
    ''' </summary>
    Private Function FetchTippedRecords(ByVal tippedOnPackrunIds As List(Of Integer)) As DataTable
        'Define result'
        Dim tippedData As New DataTable()

        'Load data from query, break into batches of 1000 to prevent SQL errors'
        For Each queryBatch As IEnumerable(Of Integer) In tippedOnPackrunIds.InBatches(1000)
            Dim palletFilter As New Pallet.FilterArguments()
            'Skip empty tip ids (-1 used for some receipt based items)
            If queryBatch.Count = 1 AndAlso queryBatch(0) = -1 Then
                Continue For
            End If

            ' Only a batch made of a single -1 is skipped above, so a -1 among other ids stays in
            ' the list.
            palletFilter.TippedPackrunIds = queryBatch.ToList()
            Dim whereString As String = Data.CreateWhereFromArrayList(palletFilter)
            ' The receipt CTE here selects packs through the pallets tipped onto the batch's runs,
            ' and again keeps one receipt per pack by taking MIN.
            Dim cteInwardsReceipt As String = String.Format(
                "WITH CTE_InwardsReceipt AS
        (
         SELECT Pack.PackID
         , ISNULL(MIN(InwardsReceipt.InwardsReceiptId), -1) AS InwardsReceiptId 
         FROM Pack LEFT OUTER JOIN 
         InwardsReceiptPack ON Pack.PackID = InwardsReceiptPack.PackId LEFT OUTER JOIN 
         InwardsReceipt ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId AND InwardsReceipt.InwardsReceiptTypeId <> 1 
         WHERE Pack.PalletId IN (SELECT PalletId FROM Pallet WHERE TippedPackrunId IN ({0}))
         GROUP BY Pack.PackID
        )",
                String.Join(",", queryBatch)
            )

            cteInwardsReceipt &= "SELECT Pack.ProductID
        , Pallet.TippedPackrunId
        , PackJob.PackrunID AS SourcePackrunId
        , InwardsReceipt.InwardsReceiptId
        , InwardsReceipt.SupplierId
        , SUM(Pack.Weight) AS TippedWeight
        , Pack.BatchId AS BatchId" & If(_usePaymentAccounts, ", Pack.PaymentAccountId, Pallet.PickTypeId ", String.Empty) & " FROM Pallet INNER JOIN 
         Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN 
         PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN 
		 CTE_InwardsReceipt ON Pack.PackID = CTE_InwardsReceipt.PackId INNER JOIN 
		 InwardsReceipt ON CTE_InwardsReceipt.InwardsReceiptId = InwardsReceipt.InwardsReceiptId"

            ' Mirrors the non-aggregated select columns, including the optional payment account
            ' and pick type.
            Dim groupByString As String = " GROUP BY InwardsReceipt.InwardsReceiptId
        , Pallet.TippedPackrunId
        , Pack.ProductID
        , PackJob.PackrunID
        , InwardsReceipt.SupplierId
        , Pack.BatchId" & If(_usePaymentAccounts, ", Pack.PaymentAccountId, Pallet.PickTypeId ", String.Empty)

            'Execute, and store tip data'
            Try
                Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, palletFilter, cteInwardsReceipt, whereString, "", groupByString)
                    sqlCmd.CommandTimeout = 600
                    ' Results from each batch are merged into one table.
                    tippedData.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd))
                End Using
            Catch e As Exception
                Throw New Exception(String.Format("Error fetching tipped data: {0}", e.Message))
            End Try
        Next

        'Return result'
        Return tippedData
    End Function

    ''' <summary>
    ''' Per-product kilograms for one run, counting packs whose status is not 4 and whose pallet id
    ''' is above 0. The kgs getters call it lazily.
    ''' </summary>
    Private Function FetchTotalKgsProducedForRun(ByVal packrunId As Integer) As Dictionary(Of Integer, Decimal)
        'Define filter'
        Dim packFilter As New BusinessObjects.Pack.FilterArguments()
        packFilter.PackStatusId("<>") = 4

        packFilter.AddParameter("[dbo].[PackJob]", "PackrunID", packrunId)
        packFilter.PalletId(">") = 0
        Dim where As String = Data.CreateWhereFromArrayList(packFilter)

        Dim selectString As String = "SELECT Pack.ProductId, SUM(Pack.Weight) AS Weight FROM Pack INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID"
        Dim groupByString As String = " GROUP BY Pack.ProductId"

        'Execute, and store total kgs'
        Try
            Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, packFilter, selectString, where, "", groupByString)
                sqlCmd.CommandTimeout = 600
                Dim queryResult As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd)
                ' The grouping yields one row per product, so ToDictionary meets no duplicate
                ' keys, and a run with no counted packs gives an empty dictionary.
                Return queryResult.AsEnumerable().ToDictionary(Function(x As DataRow) x.NzInt("ProductId"), Function(x As DataRow) x.NzDec("Weight"))
            End Using
        Catch e As Exception
            Throw New Exception(String.Format("Error fetching total kgs for run: {0}", e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Fetches the quantity-weighted unit price of the invoice lines per despatch, product,
    ''' supplier and order unit type. Example: 10 units at 2 and 30 at 3 give (20 + 90) / 40 = 2.75.
    ''' </summary>
    Private Function FetchSalesInvoiceData(ByVal despatchIds As List(Of Integer)) As DataTable
        'Define SQL'
        Dim commandString As String = "SELECT SalesInvoice.DespatchID, SalesInvoiceLine.ProductID, OrderLine.SupplierId, SUM(SalesInvoiceLine.Quantity * SalesInvoiceLine.UnitPrice) / SUM(SalesInvoiceLine.Quantity) AS UnitPrice, OrderLine.OrderUnitTypeId FROM SalesInvoiceLine INNER JOIN OrderLine ON SalesInvoiceLine.OrderLineId = OrderLine.OrderLineID INNER JOIN SalesInvoice ON SalesInvoiceLine.SalesInvoiceID = SalesInvoice.SalesInvioceID"
        Dim groupByString As String = "GROUP BY SalesInvoice.DespatchID, SalesInvoiceLine.ProductID, OrderLine.SupplierId, OrderLine.OrderUnitTypeId"

        'Execute the query'
        Dim result As New DataTable()
        ' Batches of 2000 despatch ids are merged into one result. The primary key is set only
        ' after all batches are in, over DespatchID, ProductId and SupplierId, the order
        ' GetSaleUnitPrice passes to Rows.Find.
        For Each batch As IEnumerable(Of Integer) In despatchIds.InBatches(2000)
            Dim filterArguments As New SalesInvoice.FilterArguments()
            Dim commandPredicates As String
            filterArguments.AddParameter("[dbo].[SalesInvoice]", "DespatchID", DbType.Int32, batch.ToList(), "=")
            commandPredicates = Data.CreateWhereFromArrayList(filterArguments)
            Try
                Using sqlCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, filterArguments, commandString, commandPredicates, "", groupByString)
                    sqlCmd.CommandTimeout = 600
                    result.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, sqlCmd))
                End Using
            Catch e As Exception
                Throw New Exception(String.Format("Error fetching sales invoice data: {0}", e.Message))
            End Try
        Next

        'Create PK'
        result.PrimaryKey = {result.Columns("DespatchID"), result.Columns("ProductId"), result.Columns("SupplierId")}

        'Return result'
        Return result
    End Function

    ''' <summary>
    ''' Returns each given ProductId with its handling unit's CountUnitsAtPalletLevel, querying 1000
    ''' ids at a time. The filter's Ids list supplies the product condition.
    ''' </summary>
    Private Function FetchProductData(ByVal productIds As List(Of Integer)) As DataTable
        'Define query'
        Dim sql As String = "
            SELECT
                Product.ProductId,
                HandlingUnit.CountUnitsAtPalletLevel
            FROM
                Product
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId 
            "

        'Run the query'
        Dim result As New DataTable()
        For Each batch As IEnumerable(Of Integer) In productIds.InBatches(1000)
            Dim productFilters As New Product.FilterArguments()
            productFilters.Clear()
            productFilters.Ids = batch.ToList()

            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, productFilters, sql)
                result.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd))
            End Using
        Next

        'Return result'
        Return result
    End Function

#Region " IDisposable Support "

    ''' <summary>
    ''' Set on the first Dispose call, so later calls skip the release step.
    ''' </summary>
    Private disposedValue As Boolean    ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases the four receipt-level lists and the system arguments. The lookups, caches,
        ' sales table and transaction are left as they are, so the transaction stays with whoever
        ' created it.
        If Not Me.disposedValue Then
            If disposing Then
                _inwardsTotalKgs = Nothing
                _purchaseCosts = Nothing
                _handlingUnitCosts = Nothing
                _palletCosts = Nothing
                _sysArgs = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub

#End Region

End Class
