' Each public entry point collects despatch ids and hands them to
' CreateDespatchProductSummaryRecordsByDespatchIds, which does all the work in a fixed order. The
' helper is initialised, the despatched rows are fetched, and the tip chains and run weights are
' loaded. Each row's receipt sources are then traced, with AddSources recursing through the runs,
' and the lookup data for those receipts is loaded. InitBulkHelper must run before AddSummaries,
' because the bulk helper and the two reused child objects it creates are shared fields.
' AddSummaries, AddStoredCosts and AddChargeLine use them to stage summary rows with packrun and
' charge child rows, which are inserted in one bulk call after the old summaries are deleted.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

''' <summary>
''' Builds the despatch product summaries of despatches: each despatched row is traced back through
''' the packruns it was packed on, and the runs tipped into them, to the inwards receipt products it
''' came from. Each receipt product gives one summary, with its packruns and its charge lines. The
''' despatches' existing summaries are replaced.
''' </summary>
Public Class DespatchProductSummaryCalculator
    Implements IProfitAndLossCalculator

#Region "Private Fields"

    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' Created anew on each CreateDespatchProductSummaryRecordsByDespatchIds call and disposed in
    ''' its Finally block.
    ''' </summary>
    Private _helper As DespatchProductSummaryCalculatorHelper
    ''' <summary>
    ''' Set by InitBulkHelper; holds every staged summary with its child rows until
    ''' PerformBulkInsert.
    ''' </summary>
    Private _bulkHelper As ZBulkInsertHelper
    ''' <summary>
    ''' One object reused for every charge child row, so AddNew must run before its fields are set.
    ''' </summary>
    Private _chargeLine As DespatchProductSummaryChargeLine
    Private _summaryPackrun As DespatchProductSummaryPackrun

    ''' <summary>
    ''' One receipt product that a despatched row came from: the weight it gave to the row and the
    ''' packruns between them.
    ''' </summary>
    Private Class Source
        Public InwardsReceiptId As Integer
        Public ProductId As Integer
        Public BatchId As Integer
        Public Weight As Decimal
        ''' <summary>
        ''' Runs passed through from the despatched row back to the receipt; empty when the row
        ''' names the receipt directly.
        ''' </summary>
        Public Packruns As List(Of Integer)
    End Class

    ''' <summary>
    ''' Reports 0 at the start, then the percentage of despatched rows staged.
    ''' </summary>
    Public Event ProgressChanged(progress As Decimal) Implements IProfitAndLossCalculator.ProgressChanged

#End Region

#Region "Constructors"

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

#End Region

#Region "Methods"

    Public Function CreateDespatchProductSummaryRecordsByDespatch(despatchId As Integer) As IMethodResult Implements IProfitAndLossCalculator.CreateDespatchProductSummaryRecordsByDespatch
        ' Wraps the single id in a list.
        Return CreateDespatchProductSummaryRecordsByDespatchIds({despatchId}.ToList)
    End Function

    ''' <summary>
    ''' The despatches whose summaries reach the purchase order's receipts.
    ''' </summary>
    Public Function CreateDespatchProductSummaryRecordsByPurchaseOrder(purchaseOrderId As Integer) As IMethodResult Implements IProfitAndLossCalculator.CreateDespatchProductSummaryRecordsByPurchaseOrder
        Return CreateDespatchProductSummaryRecordsByDespatchIds(New DespatchProductSummary(_sysArgs, _dbTrans).GetDespatchIdsByPurchaseOrderId(purchaseOrderId))
    End Function

    Public Function CreateDespatchProductSummaryRecordsByInwardsReceiptIds(inwardsReceiptIds As IEnumerable(Of Integer)) As IMethodResult Implements IProfitAndLossCalculator.CreateDespatchProductSummaryRecordsByInwardsReceiptIds
        ' Distinct is needed because a despatch reaching several of the receipts is returned once
        ' per receipt.
        Return CreateDespatchProductSummaryRecordsByDespatchIds(New DespatchProductSummary(_sysArgs, _dbTrans).GetDespatchIdsByInwardsReceiptIds(inwardsReceiptIds).Distinct.ToList)
    End Function

    Public Function CreateDespatchProductSummaryRecordsByDespatchIds(despatchIds As List(Of Integer)) As IMethodResult Implements IProfitAndLossCalculator.CreateDespatchProductSummaryRecordsByDespatchIds
        Try
            RaiseEvent ProgressChanged(0)
            ' An empty list reports success without touching the helper or the stored summaries.
            If despatchIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            _helper = New DespatchProductSummaryCalculatorHelper(_sysArgs, _dbTrans)
            ' A failed Init surfaces as a MethodResultException, which is returned as-is by the
            ' first Catch.
            _helper.Init(despatchIds).ThrowIfError()
            Dim despatchData As DataTable = _helper.FetchDespatchData(despatchIds)

            ' The tip chains and the packed weights of every run met are read in one go. The list
            ' gains the runs found down the chains.
            Dim packrunIds As List(Of Integer) = despatchData.AsEnumerable.Select(Function(dr) dr.NzInt("SourcePackrunId")).Distinct.ToList
            _helper.PopulateTippedRecords(packrunIds)
            ' Must follow PopulateTippedRecords so the runs added down the chains also get their
            ' packed weights.
            _helper.PopulateTotalKgsProducedForRun(packrunIds)

            Dim rowSources As New Dictionary(Of DataRow, List(Of Source))
            For Each dr As DataRow In despatchData.Rows
                Dim sources As New List(Of Source)
                ' A row carrying its own receipt needs no tracing: its whole weight comes from
                ' that receipt.
                If dr.NzInt("InwardsReceiptId") > 0 Then
                    sources.Add(New Source With {.InwardsReceiptId = dr.NzInt("InwardsReceiptId"), .ProductId = dr.NzInt("ProductID"), .BatchId = dr.NzInt("BatchId"), .Weight = dr.NzDec("Weight"), .Packruns = New List(Of Integer)})
                Else
                    ' Otherwise the row's weight is split over the inputs of the run it was packed
                    ' on.
                    AddSources(sources, dr.NzInt("SourcePackrunId"), dr.NzDec("Weight"), New List(Of Integer))
                End If
                rowSources.Add(dr, sources)
            Next

            ' Every id here is above zero, because sources are only created for receipts above
            ' zero.
            Dim receiptIds As List(Of Integer) = rowSources.Values.SelectMany(Function(s) s).Select(Function(s) s.InwardsReceiptId).Distinct.ToList
            Dim receiptProductIds As List(Of Integer) = rowSources.Values.SelectMany(Function(s) s).Select(Function(s) s.ProductId).Distinct.ToList
            ' The sundry cost data needs at least one receipt id; -1 matches none.
            If receiptIds.Count = 0 Then receiptIds.Add(-1)
            ' Must run before AddSummaries, which reads inwards weights, costs and sale prices
            ' from this data.
            _helper.InitLookupData(receiptIds, receiptProductIds, despatchIds)
            ' A product missing from the lookup gives an empty group, so CalculationQuantity falls
            ' back to Quantity.
            Dim products As ILookup(Of Integer, DataRow) = _helper.FetchProductLookup(despatchData.AsEnumerable.Select(Function(dr) dr.NzInt("ProductID")).Distinct.ToList)

            InitBulkHelper()
            Dim rowNumber As Integer = 0
            For Each rowSource In rowSources
                rowNumber += 1
                AddSummaries(rowSource.Key, rowSource.Value, despatchData, products)
                ' For example, the 3rd of 4 rows reports 75.
                RaiseEvent ProgressChanged(CDec(rowNumber / rowSources.Count * 100))
            Next

            ' Summaries are staged first, so a failure above leaves the stored ones in place.
            For Each despatchId As Integer In despatchIds
                Dim summary As New DespatchProductSummary(_sysArgs, _dbTrans) With {.EnforceDelete = True}
                summary.DeleteRecordsByDespatchId(despatchId, False, True).ThrowIfError()
            Next
            Return _bulkHelper.PerformBulkInsert()
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            ' Runs on success and on every failure path.
            If _helper IsNot Nothing Then _helper.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Adds the receipt products that the given weight of a run's output came from. The run's
    ''' inputs are shared by weight: weight / packed weight of the run, times each tipped weight.
    ''' Stock that was itself packed on another run is followed there; a run already on the path
    ''' is not followed again.
    ''' </summary>
    Private Sub AddSources(ByVal sources As List(Of Source), ByVal packrunId As Integer, ByVal weight As Decimal, ByVal packruns As List(Of Integer))
        ' The path check stops a loop of tips from recursing forever; an id of zero or less means
        ' no run.
        If packrunId <= 0 OrElse packruns.Contains(packrunId) Then Return
        Dim produced As Decimal = _helper.GetTotalKgsProducedForRun(packrunId)
        ' A run with no packed weight cannot be shared out, so the row gains no source from it.
        If produced = 0D Then Return
        ' A fresh copy per call keeps sibling branches from adding their runs to each other's
        ' paths.
        Dim path As New List(Of Integer)(packruns)
        path.Add(packrunId)

        For Each tipped As DataRow In _helper.GetTippedRecords(packrunId)
            ' For example, 200 kg from a run that packed 1000 kg, with 600 kg tipped from a
            ' receipt, gives 120 kg to that receipt.
            Dim tippedWeight As Decimal = tipped.NzDec("TippedWeight") * weight / produced
            If tipped.NzInt("InwardsReceiptId") > 0 Then
                sources.Add(New Source With {.InwardsReceiptId = tipped.NzInt("InwardsReceiptId"), .ProductId = tipped.NzInt("ProductID"), .BatchId = tipped.NzInt("BatchId"), .Weight = tippedWeight, .Packruns = path})
            Else
                ' Stock tipped from another run carries its share there; the 400 kg left in the
                ' example would pass on 80 kg.
                AddSources(sources, tipped.NzInt("SourcePackrunId"), tippedWeight, path)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stages one summary per source of the despatched row (or one without a receipt when none is
    ''' found), sharing the row's quantity, weight and operational costs by the sources' weights.
    ''' </summary>
    Private Sub AddSummaries(ByVal dr As DataRow, ByVal sources As List(Of Source), ByVal despatchData As DataTable, ByVal products As ILookup(Of Integer, DataRow))
        Dim despatchId As Integer = dr.NzInt("DespatchId")
        Dim productId As Integer = dr.NzInt("ProductID")
        Dim packrunId As Integer = dr.NzInt("SourcePackrunId")
        Dim summaryTypeId As Integer = dr.NzInt("DespatchProductSummaryTypeId")
        If sources.Count = 0 Then
            ' The placeholder takes the whole row, since its weight of 1 is the entire sum.
            sources.Add(New Source With {.InwardsReceiptId = dr.NzInt("InwardsReceiptId"), .ProductId = -1, .BatchId = -1, .Weight = 1D, .Packruns = New List(Of Integer)})
        End If
        Dim sourceWeight As Decimal = sources.Sum(Function(s) s.Weight)
        ' Sums all rows of the same despatch, product and summary type, so rows split over several
        ' runs share the despatch's costs by weight.
        Dim despatchedWeight As Decimal = despatchData.AsEnumerable.Where(Function(r) r.NzInt("DespatchId") = despatchId AndAlso r.NzInt("ProductID") = productId AndAlso r.NzInt("DespatchProductSummaryTypeId") = summaryTypeId).Sum(Function(r) r.NzDec("Weight"))

        Dim saleUnitPrice As Decimal = dr.NzDec("SalesUnitPrice")
        If summaryTypeId = DespatchProductSummaryType.DespatchProductSummaryTypeIndex.Standard Then
            ' The last argument is the weight per unit; for example, 200 kg over 10 units gives
            ' 20, and zero units gives 0.
            saleUnitPrice = _helper.GetSaleUnitPrice(despatchId, productId, dr.NzInt("SupplierId"), If(dr.NzDec("Quantity") = 0D, 0D, dr.NzDec("Weight") / dr.NzDec("Quantity")))
        End If

        For Each source As Source In sources
            ' For example, sources of 120 kg and 80 kg take 0.6 and 0.4 of the row's quantity and
            ' weight.
            Dim share As Decimal = If(sourceWeight = 0D, 0D, source.Weight / sourceWeight)
            Dim inwards As Tuple(Of Decimal, Decimal) = _helper.GetInwardsTotalKgs(source.InwardsReceiptId, source.ProductId)
            ' Item1 is the receipt product's total weight and Item2 its quantity. For example, 120
            ' kg of a 500 kg, 20 unit receipt product gives a ratio of 0.24 and an
            ' InwardsProductQuantity of 4.8.
            Dim ratio As Decimal = If(inwards.Item1 = 0D, 0D, source.Weight / inwards.Item1)

            Dim summary As New DespatchProductSummary(_sysArgs, _dbTrans)
            With summary
                .AddNew()
                .DespatchId = despatchId
                .ProductId = productId
                .InwardsReceiptId = source.InwardsReceiptId
                .InwardsReceiptProductId = source.ProductId
                .InwardsBatchId = source.BatchId
                .Quantity = dr.NzDec("Quantity") * share
                .Weight = dr.NzDec("Weight") * share
                .InwardsReceiptRatio = ratio
                .InwardsProductQuantity = inwards.Item2 * ratio
                ' Units counted at pallet level are pallet shares, so costs go by weight there.
                .CalculationQuantity = If(products(productId).Any(Function(p) p.NzBool("CountUnitsAtPalletLevel")), .Weight, .Quantity)
                .SaleUnitPrice = saleUnitPrice
                .DespatchProductSummaryTypeId = summaryTypeId
                .RequiresCostRecalculation = True
                ' The four extra fields are set only when the fetched data carries these columns.
                If dr.Table.Columns.Contains("PaymentAccountId") Then
                    .PaymentAccountId = dr.NzInt("PaymentAccountId")
                    ' A null date keeps the value the new record already holds.
                    .PackedOnDate = dr.NzDate("PackedOnDate", .PackedOnDate).Value
                    .HarvestDate = dr.NzDate("HarvestDate", .HarvestDate).Value
                    .PickTypeId = dr.NzInt("PickTypeId")
                End If
            End With
            ' The returned id links the child rows below to this summary.
            Dim rowId As Integer = _bulkHelper.AddRow(summary)

            ' Union adds the row's own packing run and drops duplicates; ids of zero or less are
            ' skipped.
            For Each runId As Integer In source.Packruns.Union({packrunId}).Where(Function(id) id > 0)
                _summaryPackrun.AddNew()
                _summaryPackrun.PackrunId = runId
                _bulkHelper.AddChildRow(rowId, _summaryPackrun).ThrowIfError()
            Next

            ' The receipt's costs are shared by the same ratio as its weight, so 0.24 of a 1000
            ' purchase cost gives 240.
            If source.InwardsReceiptId > 0 AndAlso inwards.Item1 <> 0D Then
                AddChargeLine(rowId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PurchasePrice, _helper.GetTotalPurchaseCost(source.InwardsReceiptId, source.ProductId) * ratio)
                AddChargeLine(rowId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.HandlingUnitCharge, _helper.GetTotalHandlingUnitCost(source.InwardsReceiptId, source.ProductId) * ratio)
                AddChargeLine(rowId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PalletCharge, _helper.GetTotalPalletCost(source.InwardsReceiptId, source.ProductId) * ratio)
                For Each kvp In _helper.GetSundryCosts(source.InwardsReceiptId, source.ProductId)
                    AddChargeLine(rowId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PurchaseOrderOperationalCost, kvp.Value * ratio, kvp.Key)
                Next
            End If

            ' Operational costs are stored per despatch (or packrun) and product, and go to the
            ' standard rows only, shared by weight.
            If summaryTypeId <> DespatchProductSummaryType.DespatchProductSummaryTypeIndex.Standard Then Continue For
            ' For example, a 200 kg row of 400 kg despatched, at a share of 0.6, takes 0.3 of each
            ' despatch cost.
            Dim despatchShare As Decimal = If(despatchedWeight = 0D, 0D, dr.NzDec("Weight") / despatchedWeight * share)
            AddStoredCosts(rowId, despatchId, productId, CharacteristicParent.CharacteristicParentIndex.Despatch, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.DespatchOperationalCost, despatchShare)
            AddStoredCosts(rowId, despatchId, productId, CharacteristicParent.CharacteristicParentIndex.Credit, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.CreditOperationalCost, despatchShare)
            AddStoredCosts(rowId, despatchId, productId, CharacteristicParent.CharacteristicParentIndex.Debit, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.DebitOperationalCost, despatchShare)
            ' Packrun costs are shared by the row's weight over the weight of this product packed
            ' on the run.
            If packrunId > 0 AndAlso _helper.GetStoredCosts(packrunId, productId, CharacteristicParent.CharacteristicParentIndex.Packrun).Count > 0 Then
                Dim packedWeight As Decimal = _helper.GetTotalKgsProducedForProduct(packrunId, productId)
                AddStoredCosts(rowId, packrunId, productId, CharacteristicParent.CharacteristicParentIndex.Packrun, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PackrunOperationalCost, If(packedWeight = 0D, 0D, dr.NzDec("Weight") / packedWeight * share))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Despatch and credit cost lines credited to the customer count against the summary.
    ''' </summary>
    Private Sub AddStoredCosts(ByVal rowId As Integer, ByVal uniqueParentId As Integer, ByVal productId As Integer, ByVal parent As CharacteristicParent.CharacteristicParentIndex, ByVal chargeType As DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex, ByVal share As Decimal)
        ' Item2 of each key is the cost line id used for the despatch and credit lookups below.
        For Each kvp In _helper.GetStoredCosts(uniqueParentId, productId, parent)
            Dim costLine As DataRow = Nothing
            If parent = CharacteristicParent.CharacteristicParentIndex.Despatch Then costLine = _helper.GetDespatchCost(kvp.Key.Item2)
            If parent = CharacteristicParent.CharacteristicParentIndex.Credit Then costLine = _helper.GetCreditCost(kvp.Key.Item2)
            ' Debit and packrun costs never look up a cost line, so they keep a sign of 1. A
            ' despatch cost of 50 at a share of 0.3, credited to the customer, gives -15.
            Dim sign As Decimal = If(costLine IsNot Nothing AndAlso costLine.NzBool("CreditToCustomer"), -1D, 1D)
            AddChargeLine(rowId, chargeType, kvp.Value * share * sign, kvp.Key)
        Next
    End Sub

    Private Sub AddChargeLine(ByVal rowId As Integer, ByVal chargeType As DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex, ByVal cost As Decimal, Optional ByVal costKey As Tuple(Of Integer, Integer) = Nothing)
        ' Zero costs add no charge line, so a zero ratio or share leaves the summary without lines
        ' of that type.
        If cost = 0D Then Return
        With _chargeLine
            .AddNew()
            .DespatchProductSummaryChargeTypeId = chargeType
            .TotalCost = cost
            .OriginalCost = cost
            ' Only sundry and stored cost lines carry a key, naming the cost type and the parent
            ' cost line.
            If costKey IsNot Nothing Then
                .SundryCostTypeId = costKey.Item1
                .CostLineParentId = costKey.Item2
            End If
        End With
        _bulkHelper.AddChildRow(rowId, _chargeLine).ThrowIfError()
    End Sub

    Private Sub InitBulkHelper()
        _chargeLine = New DespatchProductSummaryChargeLine(_sysArgs, _dbTrans)
        _summaryPackrun = New DespatchProductSummaryPackrun(_sysArgs, _dbTrans)
        _bulkHelper = New ZBulkInsertHelper(_sysArgs, _dbTrans, New ZBulkInsertHelper.Options With {.EnableObjectEvents = False})
        ' The summary table must be set before its child tables are added.
        _bulkHelper.Init(New DespatchProductSummary(_sysArgs, _dbTrans))
        ' Both child tables link to their summary through DespatchProductSummaryId.
        _bulkHelper.AddChildTable(_chargeLine, DespatchProductSummary.FieldNames.DespatchProductSummaryId, DespatchProductSummaryChargeLine.DISPLAY_FIELDNAME)
        _bulkHelper.AddChildTable(_summaryPackrun, DespatchProductSummary.FieldNames.DespatchProductSummaryId, DespatchProductSummaryPackrun.DISPLAY_FIELDNAME)
    End Sub

#End Region

End Class
