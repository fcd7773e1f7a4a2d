' Extends Product with three concerns: a cached default unit-of-measure record, read-only lists of
' records linked to this product, and product-ID "closure" functions used for order allocation.
' Each list property builds a new business object with this product's system args and transaction
' and asks it for rows linked to this product's ID, so nothing is cached and each read queries
' again. The closure functions take a product or order lines and collect every product ID
' reachable through the matching rules that are switched on, then add the product's own ID. They
' collect IDs in a HashSet, so an ID reached by several rules appears once. The default unit of
' measure is the only state kept between calls, held in _defaultUnitOfMeasure.
Imports System.Linq
Imports DorleZa.BusinessObjects.Data
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct, IFileImportObjectValidator
    
    ''' <summary>
    ''' Keeps one UnitOfMeasure object and brings it in line with DefaultUnitOfMeasureId on each
    ''' read, so changing the foreign key makes the next read reload the same object rather than
    ''' build a new one.
    ''' </summary>
    Public ReadOnly Property DefaultUnitOfMeasure() As UnitOfMeasure
        Get
            ' On the first read an object is created on the same system args and transaction and
            ' put in new-record state, so there is an object whose ID can be compared with the key
            ' below.
            If (_defaultUnitOfMeasure Is Nothing) Then
                _defaultUnitOfMeasure = New UnitOfMeasure(mSysArgs, mDbTransaction)
                _defaultUnitOfMeasure.AddNew()
            End If
            With _defaultUnitOfMeasure
                ' The record is only reloaded when the cached ID differs from the key. For
                ' example, cached ID 5 and key 5 returns the object as it is with no open call,
                ' while changing the key to 8 opens record 8 into the same object.
                If (CInt(.ID) <> Me.DefaultUnitOfMeasureId) Then
                    ' A key of -1 means no default unit, so the object is reset to a new record
                    ' instead of trying to open ID -1.
                    If (Me.DefaultUnitOfMeasureId = -1) Then
                        .AddNew()
                    Else
                        Dim objectResult = .OpenRecord(Me.DefaultUnitOfMeasureId)
                        If (Not objectResult.Result = IMethodResult.MethodResultStatus.Success) Then
                            ' The cache is cleared before throwing so a failed open is not handed
                            ' back on the next read. The With block still holds the original
                            ' object, so .ClassNameAsWords below reads from it even though the
                            ' field is now Nothing.
                            _defaultUnitOfMeasure = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The same instance is returned on every read, so a caller keeping a reference will
            ' see it reloaded by a later read after the key changes.
            Return _defaultUnitOfMeasure
        End Get
    End Property
    ''' <summary>
    ''' Each read creates a fresh query object and runs the list lookup with this product's ID and
    ''' CreatedDateTime, because the lookup takes both. Calling the property inside a loop repeats
    ''' the query every time. The properties below follow the same pattern unless noted.
    ''' </summary>
    Public ReadOnly Property ContractPackingInvoiceLines() As List(Of ContractPackingInvoiceLine)
        Get
            ' The query object gets this product's transaction, so the lookup is handed the same
            ' transaction context as the product.
            Dim _ContractPackingInvoiceLine As New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
            Return _ContractPackingInvoiceLine.ListAsContractPackingInvoiceLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property CustomerGroupProductDefinitions() As List(Of CustomerGroupProductDefinition)
        Get
            Dim _CustomerGroupProductDefinition As New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
            Return _CustomerGroupProductDefinition.ListAsCustomerGroupProductDefinitionsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property CustomerProductPricings() As List(Of CustomerProductPricing)
        Get
            Dim _CustomerProductPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
            Return _CustomerProductPricing.ListAsCustomerProductPricingsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchAllocatePacks() As List(Of DespatchAllocatePack)
        Get
            Dim _DespatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
            Return _DespatchAllocatePack.ListAsDespatchAllocatePacksByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchAllocatePartPallets() As List(Of DespatchAllocatePartPallet)
        Get
            Dim _DespatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            Return _DespatchAllocatePartPallet.ListAsDespatchAllocatePartPalletsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchPacks() As List(Of DespatchPack)
        Get
            Dim _DespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
            Return _DespatchPack.ListAsDespatchPacksByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchProductSummarys() As List(Of DespatchProductSummary)
        Get
            Dim _DespatchProductSummary As New DespatchProductSummary(mSysArgs, mDbTransaction)
            ' This lookup goes through the inwards-receipt product link, not a plain product link,
            ' so the rows are those whose inwards-receipt product is this product.
            Return _DespatchProductSummary.ListAsDespatchProductSummarysByInwardsReceiptProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property GrowerPaymentDeductionLines() As List(Of GrowerPaymentDeductionLine)
        Get
            Dim _GrowerPaymentDeductionLine As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
            Return _GrowerPaymentDeductionLine.ListAsGrowerPaymentDeductionLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property GrowerPaymentIncomeLines() As List(Of GrowerPaymentIncomeLine)
        Get
            Dim _GrowerPaymentIncomeLine As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
            Return _GrowerPaymentIncomeLine.ListAsGrowerPaymentIncomeLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property HarvestEvents() As List(Of HarvestEvent)
        Get
            Dim _HarvestEvent As New HarvestEvent(mSysArgs, mDbTransaction)
            Return _HarvestEvent.ListAsHarvestEventsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ImportProductMappings() As List(Of ImportProductMapping)
        Get
            Dim _ImportProductMapping As New ImportProductMapping(mSysArgs, mDbTransaction)
            Return _ImportProductMapping.ListAsImportProductMappingsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property InwardsBinLines() As List(Of InwardsBinLine)
        Get
            Dim _InwardsBinLine As New InwardsBinLine(mSysArgs, mDbTransaction)
            Return _InwardsBinLine.ListAsInwardsBinLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property InwardsTranss() As List(Of InwardsTrans)
        Get
            Dim _InwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
            ' Unlike most lists here, this lookup takes only the ID, with no CreatedDateTime.
            Return _InwardsTrans.ListAsInwardsTranssByProductId(Me.ID)
        End Get
    End Property
    Public ReadOnly Property OrderLines() As List(Of OrderLine)
        Get
            Dim _OrderLine As New OrderLine(mSysArgs, mDbTransaction)
            Return _OrderLine.ListAsOrderLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property OrderTemplateLines() As List(Of OrderTemplateLine)
        Get
            Dim _OrderTemplateLine As New OrderTemplateLine(mSysArgs, mDbTransaction)
            Return _OrderTemplateLine.ListAsOrderTemplateLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property Packs() As List(Of Pack)
        Get
            Dim _Pack As New Pack(mSysArgs, mDbTransaction)
            Return _Pack.ListAsPacksByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackJobs() As List(Of PackJob)
        Get
            Dim _PackJob As New PackJob(mSysArgs, mDbTransaction)
            Return _PackJob.ListAsPackJobsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunGroupProductRates() As List(Of PackrunGroupProductRate)
        Get
            Dim _PackrunGroupProductRate As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
            Return _PackrunGroupProductRate.ListAsPackrunGroupProductRatesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunInvoicePackagingLines() As List(Of PackrunInvoicePackagingLine)
        Get
            Dim _PackrunInvoicePackagingLine As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
            Return _PackrunInvoicePackagingLine.ListAsPackrunInvoicePackagingLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunInvoiceThroughputLines() As List(Of PackrunInvoiceThroughputLine)
        Get
            Dim _PackrunInvoiceThroughputLine As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            Return _PackrunInvoiceThroughputLine.ListAsPackrunInvoiceThroughputLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunProductRates() As List(Of PackrunProductRate)
        Get
            Dim _PackrunProductRate As New PackrunProductRate(mSysArgs, mDbTransaction)
            Return _PackrunProductRate.ListAsPackrunProductRatesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunSummarys() As List(Of PackrunSummary)
        Get
            Dim _PackrunSummary As New PackrunSummary(mSysArgs, mDbTransaction)
            Return _PackrunSummary.ListAsPackrunSummarysByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackrunTransferRates() As List(Of PackrunTransferRate)
        Get
            Dim _PackrunTransferRate As New PackrunTransferRate(mSysArgs, mDbTransaction)
            Return _PackrunTransferRate.ListAsPackrunTransferRatesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PackToSubProducts() As List(Of PackToSubProduct)
        Get
            Dim _PackToSubProduct As New PackToSubProduct(mSysArgs, mDbTransaction)
            Return _PackToSubProduct.ListAsPackToSubProductsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property Pallets() As List(Of Pallet)
        Get
            Dim _Pallet As New Pallet(mSysArgs, mDbTransaction)
            Return _Pallet.ListAsPalletsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PalletLines() As List(Of PalletLine)
        Get
            Dim _PalletLine As New PalletLine(mSysArgs, mDbTransaction)
            Return _PalletLine.ListAsPalletLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentInvoiceCostLines() As List(Of PaymentInvoiceCostLine)
        Get
            Dim _PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            Return _PaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentInvoiceLines() As List(Of PaymentInvoiceLine)
        Get
            Dim _PaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            Return _PaymentInvoiceLine.ListAsPaymentInvoiceLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentPoolCosts() As List(Of PaymentPoolCost)
        Get
            Dim _PaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
            Return _PaymentPoolCost.ListAsPaymentPoolCostsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentPoolSupplierPaymentLines() As List(Of PaymentPoolSupplierPaymentLine)
        Get
            Dim _PaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            Return _PaymentPoolSupplierPaymentLine.ListAsPaymentPoolSupplierPaymentLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentRunClosingBalances() As List(Of PaymentRunClosingBalance)
        Get
            Dim _PaymentRunClosingBalance As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
            Return _PaymentRunClosingBalance.ListAsPaymentRunClosingBalancesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PaymentRunInternalSaless() As List(Of PaymentRunInternalSales)
        Get
            Dim _PaymentRunInternalSales As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
            Return _PaymentRunInternalSales.ListAsPaymentRunInternalSalessByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductBreakdowns() As List(Of ProductBreakdown)
        Get
            Dim _ProductBreakdown As New ProductBreakdown(mSysArgs, mDbTransaction)
            Return _ProductBreakdown.ListAsProductBreakdownsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductExternalMappings() As List(Of ProductExternalMapping)
        Get
            Dim _ProductExternalMapping As New ProductExternalMapping(mSysArgs, mDbTransaction)
            Return _ProductExternalMapping.ListAsProductExternalMappingsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductionPlanRequestLines() As List(Of ProductionPlanRequestLine)
        Get
            Dim _ProductionPlanRequestLine As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
            Return _ProductionPlanRequestLine.ListAsProductionPlanRequestLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductionPlanTemplateLines() As List(Of ProductionPlanTemplateLine)
        Get
            Dim _ProductionPlanTemplateLine As New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
            Return _ProductionPlanTemplateLine.ListAsProductionPlanTemplateLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductionPlanToOrderLines() As List(Of ProductionPlanToOrderLine)
        Get
            Dim _ProductionPlanToOrderLine As New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
            Return _ProductionPlanToOrderLine.ListAsProductionPlanToOrderLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductToCustomers() As List(Of ProductToCustomer)
        Get
            Dim _ProductToCustomer As New ProductToCustomer(mSysArgs, mDbTransaction)
            Return _ProductToCustomer.ListAsProductToCustomersByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductToOrderProducts() As List(Of ProductToOrderProduct)
        Get
            Dim _ProductToOrderProduct As New ProductToOrderProduct(mSysArgs, mDbTransaction)
            Return _ProductToOrderProduct.ListAsProductToOrderProductsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ProductToSubProducts() As List(Of ProductToSubProduct)
        Get
            Dim _ProductToSubProduct As New ProductToSubProduct(mSysArgs, mDbTransaction)
            Return _ProductToSubProduct.ListAsProductToSubProductsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PurchaseOrderLines() As List(Of PurchaseOrderLine)
        Get
            Dim _PurchaseOrderLine As New PurchaseOrderLine(mSysArgs, mDbTransaction)
            Return _PurchaseOrderLine.ListAsPurchaseOrderLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property PurchaseOrderSundryCostProducts() As List(Of PurchaseOrderSundryCostProduct)
        Get
            Dim _PurchaseOrderSundryCostProduct As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
            Return _PurchaseOrderSundryCostProduct.ListAsPurchaseOrderSundryCostProductsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ReworkRunPacks() As List(Of ReworkRunPack)
        Get
            Dim _ReworkRunPack As New ReworkRunPack(mSysArgs, mDbTransaction)
            Return _ReworkRunPack.ListAsReworkRunPacksByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property SalesInvoiceFileProductMappings() As List(Of SalesInvoiceFileProductMapping)
        Get
            Dim _SalesInvoiceFileProductMapping As New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
            Return _SalesInvoiceFileProductMapping.ListAsSalesInvoiceFileProductMappingsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property SalesInvoiceLines() As List(Of SalesInvoiceLine)
        Get
            Dim _SalesInvoiceLine As New SalesInvoiceLine(mSysArgs, mDbTransaction)
            Return _SalesInvoiceLine.ListAsSalesInvoiceLinesByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property ServiceInvoiceTemplateLineProducts() As List(Of ServiceInvoiceTemplateLineProduct)
        Get
            Dim _ServiceInvoiceTemplateLineProduct As New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
            Return _ServiceInvoiceTemplateLineProduct.ListAsServiceInvoiceTemplateLineProductsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property SupplierProductDeductionDefaults() As List(Of SupplierProductDeductionDefault)
        Get
            Dim _SupplierProductDeductionDefault As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
            Return _SupplierProductDeductionDefault.ListAsSupplierProductDeductionDefaultsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property TemplatePackJobs() As List(Of TemplatePackJob)
        Get
            Dim _TemplatePackJob As New TemplatePackJob(mSysArgs, mDbTransaction)
            Return _TemplatePackJob.ListAsTemplatePackJobsByProductId(Me.ID, CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            Dim _TransPack As New TransPack(mSysArgs, mDbTransaction)
            ' As with InwardsTranss, only the ID is passed here.
            Return _TransPack.ListAsTransPacksByProductId(Me.ID)
        End Get
    End Property
    Public ReadOnly Property Varietys() As List(Of Variety)
        Get
            Dim _Variety As New Variety(mSysArgs, mDbTransaction)
            ' Varieties are found through their waste-product link, so this lists varieties that
            ' name this product as their waste product.
            Return _Variety.ListAsVarietysByWasteProductId(Me.ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Works from the productId argument, not from this instance's ID, and its query object is
    ''' built without the transaction, unlike the list properties above. Now is passed as the date.
    ''' It returns 0 when the product has no order-product mapping, otherwise the first mapping's
    ''' OrderProductId. For example, mappings with OrderProductId 12 and 15 give 12, in whatever
    ''' order the lookup returns them.
    ''' </summary>
    Public Function GetOrderProduct(ByVal productId As Integer) As Integer
        Dim _ProductToOrderProduct As New ProductToOrderProduct(mSysArgs)
        Dim objectList = _ProductToOrderProduct.ListAsProductToOrderProductsByProductId(productId, Now)
        ' Checking the count first means FirstOrDefault below cannot return Nothing, so reading
        ' OrderProductId is always on a real row.
        If objectList.Count = 0 Then
            Return 0
        Else
            Return objectList.FirstOrDefault().OrderProductId
        End If
    End Function

    ''' <summary>
    ''' Wraps the single line in a one-element array and uses the multi-line overload, so both give
    ''' the same result for one line.
    ''' </summary>
    Public Function GetProductIdClosure(ByVal line As IAllocationOrderLine, ByVal options As IOrderAllocationOptions) As IEnumerable(Of Integer) Implements IAllocationProduct.GetProductIdClosure
        Return GetProductIdClosure({line}, options)
    End Function

    ''' <summary>
    ''' For each order line's product, collects the IDs from every matching rule enabled in options
    ''' into one set. The rules are checked in a fixed order, and because they are combined in a
    ''' HashSet that order does not change which IDs are returned. The options are only read, never
    ''' changed.
    ''' </summary>
    Public Function GetProductIdClosure(ByVal lines As IEnumerable(Of IAllocationOrderLine), ByVal options As IOrderAllocationOptions) As IEnumerable(Of Integer) Implements IAllocationProduct.GetProductIdClosure
        Dim productIdClosure As New HashSet(Of Integer)
        ' The query projects each line to its product. If two lines share a product, the rules run
        ' again for it, but the set drops the repeated IDs.
        For Each allocationProduct As IAllocationProduct In From x In lines Select x.Product
            If options.EnableOrderVarietyMatching Then
                ' Each helper gets a one-element list, so every rule works on one product at a
                ' time and the results are combined here.
                For Each orderVarietyMatchedProductId As Integer In GetOrderVarietyMatchingProductIdClosure({allocationProduct}.ToList(), options.DespatchProductByWeight)
                    productIdClosure.Add(orderVarietyMatchedProductId)
                Next
            End If
            If options.EnableOrderSizeMatching Then
                For Each orderSizeMatchedProductId As Integer In GetOrderSizeMatchingProductIdClosure({allocationProduct}.ToList(), options.DespatchProductByWeight, options.OrderlineMatchingExclGrade)
                    productIdClosure.Add(orderSizeMatchedProductId)
                Next
            End If
            If options.EnableOrderExternalCodeMatching Then
                For Each orderExternalCodeMatchedProductId As Integer In GetOrderExternalCodeMatchingProductIdClosure({allocationProduct}.ToList(), options.DespatchProductByWeight)
                    productIdClosure.Add(orderExternalCodeMatchedProductId)
                Next
            End If
            ' Customer group matching needs the order's customer group, so the order is opened
            ' from options.OrderId. This happens once per product in the loop, not once per call.
            If options.EnableCustomerGroupProductMatching Then
                Dim orderRecord As New Order(mSysArgs, mDbTransaction)
                ' If the order cannot be opened, this rule is skipped and adds nothing; no error
                ' is raised, so the closure can quietly be narrower.
                If orderRecord.OpenRecord(options.OrderId).Result = IMethodResult.MethodResultStatus.Success Then
                    For Each orderCustGroupMatchedProductId As Integer In GetOrderCustGroupMatchingProductIdClosure({allocationProduct}.ToList(), options.DespatchProductByWeight, orderRecord.Customer.CustomerGroupId)
                        productIdClosure.Add(orderCustGroupMatchedProductId)
                    Next
                End If
            End If
            ' The by-weight closure is a fallback used only when size, variety and external-code
            ' matching are all off and DespatchProductByWeight is on. Customer group matching has
            ' no effect on this test. For example, all three off with by-weight on adds the weight
            ' closure, but turning on size matching suppresses it and by-weight is then passed to
            ' the size helper instead.
            If options.EnableOrderSizeMatching = False AndAlso options.EnableOrderVarietyMatching = False AndAlso options.EnableOrderExternalCodeMatching = False AndAlso options.DespatchProductByWeight Then
                For Each orderProductByWeightProductId As Integer In GetOrderProductWeightProductIdClosure({allocationProduct}.ToList())
                    productIdClosure.Add(orderProductByWeightProductId)
                Next
            End If
            ' When order-line despatching is on, the parent products found through the sub-product
            ' links are added, so a line can also match the parents of this product.
            If options.EnableOrderLineDespatching Then
                Dim _ProductToSubProduct As New ProductToSubProduct(mSysArgs, mDbTransaction)
                For Each parentProductId As Integer In _ProductToSubProduct.GetOrderParentProductIdClosure({allocationProduct}.ToList())
                    productIdClosure.Add(parentProductId)
                Next
            End If
            ' The ID is converted once so the same integer is used for the mapping lookup and for
            ' the final add.
            Dim directProductId = CType(allocationProduct.ID, Integer)
            ' Order-product mapping uses the integer-list overload of GetOrderProductIdClosure,
            ' not the Product-based one below, so the registry size-matching switch is not
            ' consulted here.
            If options.EnableOrderProductMapping Then
                For Each orderProductId As Integer In GetOrderProductIdClosure({directProductId}.ToList())
                    productIdClosure.Add(orderProductId)
                Next
            End If
            ' The product's own ID is added for every line whatever the options say, so with every
            ' flag off the result is just the distinct product IDs of the lines. For example,
            ' lines for products 4, 4 and 9 give {4, 9}.
            productIdClosure.Add(directProductId)
        Next
        ' The HashSet is returned typed as IEnumerable, so callers get no set order and should not
        ' rely on the order of the IDs.
        Return productIdClosure
    End Function

    ''' <summary>
    ''' Wraps the single ID in an array and uses the list overload, so the two give the same result
    ''' for one product.
    ''' </summary>
    Public Function GetProductIdClosure(ByVal productId As Integer, ByVal useOrderProductMapping As Boolean) As IEnumerable(Of Integer) Implements IAllocationProduct.GetProductIdClosure
        Return GetProductIdClosure({productId}, useOrderProductMapping)
    End Function

    ''' <summary>
    ''' A narrower closure that applies only the order-product mapping, chosen by the flag, and then
    ''' the IDs themselves. For example, IDs {3, 3, 7} with mapping off give {3, 7}. With mapping
    ''' on, the mapped IDs are added as well.
    ''' </summary>
    Public Function GetProductIdClosure(ByVal productIds As IEnumerable(Of Integer), ByVal useOrderProductMapping As Boolean) As IEnumerable(Of Integer) Implements IAllocationProduct.GetProductIdClosure
        Dim productIdClosure As New HashSet(Of Integer)
        For Each directProductId As Integer In productIds
            If useOrderProductMapping Then
                ' Each ID is passed to the mapping lookup on its own in a one-element list, so its
                ' results are combined per ID.
                For Each orderProductId As Integer In GetOrderProductIdClosure({directProductId}.ToList())
                    productIdClosure.Add(orderProductId)
                Next
            End If
            productIdClosure.Add(directProductId)
        Next
        Return productIdClosure
    End Function

    ''' <summary>
    ''' Reads its switches from the application registry rather than from an options object. When
    ''' registry size matching is on, only the size-matching closure is returned. In that case the
    ''' direct IDs and the order-product mapping below are not used, so the result need not include
    ''' the products passed in.
    ''' </summary>
    Public Function GetOrderProductIdClosure(ByVal productsToMatch As IEnumerable(Of Product), ByVal despatchProductByWeight As Boolean) As IEnumerable(Of Integer)
        If Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderSizeMatching Then
            ' The registry is read a second time here to get the grade-exclusion setting passed to
            ' the size-matching helper.
            Return GetOrderSizeMatchingProductIdClosure(productsToMatch, despatchProductByWeight, Registry.AppReg(mSysArgs, mDbTransaction).OrderlineMatchingExclGrade)
        End If
        ' The IDs are made distinct before the mapping lookup, so a product passed twice is looked
        ' up once. CInt converts each ID to an integer for the integer-list overload.
        Dim directProductIds As List(Of Integer) = (From x In productsToMatch Select CInt(x.ID)).Distinct().ToList()
        Return GetOrderProductIdClosure(directProductIds)
    End Function

End Class
