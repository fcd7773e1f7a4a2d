' Restores the child rows of 51 related types that point at one product being undeleted. One
' method walks these types in a fixed sequence. For each type it builds a helper from the
' product's mSysArgs and mDbTransaction, asks the helper for the rows tied to the product, and
' calls ReActivateRecord on every returned row with that row's ID. The product ID and
' originalDeletedDate flow unchanged into the lookups, and no block reads anything another block
' produces. 49 lookups receive originalDeletedDate, while the InwardsTrans and TransPack lookups
' receive only the product ID.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Z.BulkOperations

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct, IFileImportObjectValidator

#Region "Protected Methods"

    ''' <summary>
    ''' Reactivate/Undo a a previously deleted composite child object
    ''' </summary>
    ''' <param name="value">The Parent ID</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        ' Every child type below follows the same three steps: build a helper, list that type's
        ' rows for this product, then reactivate each row. Each helper receives the parent's
        ' mSysArgs and mDbTransaction, so its lookups and reactivations run inside the same
        ' transaction as the product's own restore. A new child type should copy this pattern and
        ' pass the same two arguments.
        Dim cContractPackingInvoiceLine As New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
        ' The list is declared before it is filled, which fixes its element type as
        ' ContractPackingInvoiceLine. The loop below relies on each element exposing ID and
        ' ReActivateRecord. Every block repeats this declare-then-assign pair with its own
        ' variable names, so no list is shared between types.
        Dim colContractPackingInvoiceLines As List(Of ContractPackingInvoiceLine)
        ' Each lookup receives both the product ID and originalDeletedDate, and the date decides
        ' which rows come back. Passing a different date, or none, changes which children are
        ' restored. If the list is empty, the loop does nothing. If the lookup returns Nothing,
        ' the For Each throws before any row of this type is reactivated.
        colContractPackingInvoiceLines = cContractPackingInvoiceLine.ListAsContractPackingInvoiceLinesByProductId(value, originalDeletedDate)
        ' The helper cContractPackingInvoiceLine is used only for the lookup. Each reactivation is
        ' made on a row object returned in the list, and that row supplies its own ID. For
        ' example, three matching rows give three ReActivateRecord calls on three different
        ' objects, and the helper itself is never reactivated.
        For Each lContractPackingInvoiceLine In colContractPackingInvoiceLines
            ' Each child is reactivated with its own ID in a separate call, not in one bulk
            ' update. A product with n linked rows of this type therefore makes n calls, and a
            ' failure on one row stops the remaining rows of this type and every type after it.
            lContractPackingInvoiceLine.ReActivateRecord(lContractPackingInvoiceLine.ID)
        Next
        ' The value parameter is passed unchanged to every lookup. It is typed As Object, so any
        ' conversion to an ID happens inside each list method, not here.
        Dim cCustomerGroupProductDefinition As New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
        ' No Try/Catch surrounds any block in this method. An exception from a constructor, a
        ' lookup or a ReActivateRecord call therefore leaves the Sub at once. Rows restored by
        ' earlier blocks are not undone here, and whether they persist depends on how the caller
        ' finishes mDbTransaction.
        Dim colCustomerGroupProductDefinitions As List(Of CustomerGroupProductDefinition)
        colCustomerGroupProductDefinitions = cCustomerGroupProductDefinition.ListAsCustomerGroupProductDefinitionsByProductId(value, originalDeletedDate)
        For Each lCustomerGroupProductDefinition In colCustomerGroupProductDefinitions
            lCustomerGroupProductDefinition.ReActivateRecord(lCustomerGroupProductDefinition.ID)
        Next
        ' CustomerProductPricing rows are looked up without reference to the
        ' CustomerGroupProductDefinition rows just restored. Both lists come from the same product
        ' ID and date, so pricing rows can return here even when no group definition matched.
        Dim cCustomerProductPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
        Dim colCustomerProductPricings As List(Of CustomerProductPricing)
        colCustomerProductPricings = cCustomerProductPricing.ListAsCustomerProductPricingsByProductId(value, originalDeletedDate)
        For Each lCustomerProductPricing In colCustomerProductPricings
            lCustomerProductPricing.ReActivateRecord(lCustomerProductPricing.ID)
        Next
        ' DespatchAllocatePack, DespatchAllocatePartPallet and DespatchPack are three separate
        ' types with three separate lookups. Restoring the allocation rows does not bring back the
        ' DespatchPack rows, so all three blocks are needed for the despatch side of a product.
        Dim cDespatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
        Dim colDespatchAllocatePacks As List(Of DespatchAllocatePack)
        colDespatchAllocatePacks = cDespatchAllocatePack.ListAsDespatchAllocatePacksByProductId(value, originalDeletedDate)
        For Each lDespatchAllocatePack In colDespatchAllocatePacks
            lDespatchAllocatePack.ReActivateRecord(lDespatchAllocatePack.ID)
        Next
        ' originalDeletedDate is declared as Date, not as a nullable Date, so a caller cannot pass
        ' a missing value. Passing Nothing yields DateTime.MinValue, and that default reaches
        ' every lookup that takes the date.
        Dim cDespatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
        Dim colDespatchAllocatePartPallets As List(Of DespatchAllocatePartPallet)
        colDespatchAllocatePartPallets = cDespatchAllocatePartPallet.ListAsDespatchAllocatePartPalletsByProductId(value, originalDeletedDate)
        For Each lDespatchAllocatePartPallet In colDespatchAllocatePartPallets
            lDespatchAllocatePartPallet.ReActivateRecord(lDespatchAllocatePartPallet.ID)
        Next
        Dim cDespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
        Dim colDespatchPacks As List(Of DespatchPack)
        colDespatchPacks = cDespatchPack.ListAsDespatchPacksByProductId(value, originalDeletedDate)
        For Each lDespatchPack In colDespatchPacks
            lDespatchPack.ReActivateRecord(lDespatchPack.ID)
        Next
        Dim cDespatchProductSummary As New DespatchProductSummary(mSysArgs, mDbTransaction)
        Dim colDespatchProductSummarys As List(Of DespatchProductSummary)
        ' This type is fetched with a ByInwardsReceiptProductId lookup, while the neighbouring
        ' types use ByProductId. Check that method's name and key before reusing it for another
        ' type.
        colDespatchProductSummarys = cDespatchProductSummary.ListAsDespatchProductSummarysByInwardsReceiptProductId(value, originalDeletedDate)
        For Each lDespatchProductSummary In colDespatchProductSummarys
            lDespatchProductSummary.ReActivateRecord(lDespatchProductSummary.ID)
        Next
        ' The grower payment deduction lines and income lines are restored in two passes. For
        ' example, a product with 2 deduction lines and 4 income lines produces 2 lookups and 6
        ' ReActivateRecord calls across these two blocks, deductions first.
        Dim cGrowerPaymentDeductionLine As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
        Dim colGrowerPaymentDeductionLines As List(Of GrowerPaymentDeductionLine)
        colGrowerPaymentDeductionLines = cGrowerPaymentDeductionLine.ListAsGrowerPaymentDeductionLinesByProductId(value, originalDeletedDate)
        For Each lGrowerPaymentDeductionLine In colGrowerPaymentDeductionLines
            lGrowerPaymentDeductionLine.ReActivateRecord(lGrowerPaymentDeductionLine.ID)
        Next
        Dim cGrowerPaymentIncomeLine As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
        Dim colGrowerPaymentIncomeLines As List(Of GrowerPaymentIncomeLine)
        colGrowerPaymentIncomeLines = cGrowerPaymentIncomeLine.ListAsGrowerPaymentIncomeLinesByProductId(value, originalDeletedDate)
        For Each lGrowerPaymentIncomeLine In colGrowerPaymentIncomeLines
            lGrowerPaymentIncomeLine.ReActivateRecord(lGrowerPaymentIncomeLine.ID)
        Next
        ' Each helper object is created once, used for one lookup and not referenced again after
        ' its block. A new instance is built for every type, so changing one block's helper
        ' affects no other block.
        Dim cHarvestEvent As New HarvestEvent(mSysArgs, mDbTransaction)
        Dim colHarvestEvents As List(Of HarvestEvent)
        colHarvestEvents = cHarvestEvent.ListAsHarvestEventsByProductId(value, originalDeletedDate)
        For Each lHarvestEvent In colHarvestEvents
            lHarvestEvent.ReActivateRecord(lHarvestEvent.ID)
        Next
        ' ImportProductMapping is one of three mapping types restored here, alongside
        ' ProductExternalMapping and SalesInvoiceFileProductMapping further down. Each has its own
        ' lookup, so removing one block leaves that mapping type deleted while the others come
        ' back.
        Dim cImportProductMapping As New ImportProductMapping(mSysArgs, mDbTransaction)
        Dim colImportProductMappings As List(Of ImportProductMapping)
        colImportProductMappings = cImportProductMapping.ListAsImportProductMappingsByProductId(value, originalDeletedDate)
        For Each lImportProductMapping In colImportProductMappings
            lImportProductMapping.ReActivateRecord(lImportProductMapping.ID)
        Next
        ' InwardsBinLine is looked up with the date, like most types. The InwardsTrans block
        ' straight after this one differs in the arguments its lookup receives.
        Dim cInwardsBinLine As New InwardsBinLine(mSysArgs, mDbTransaction)
        Dim colInwardsBinLines As List(Of InwardsBinLine)
        colInwardsBinLines = cInwardsBinLine.ListAsInwardsBinLinesByProductId(value, originalDeletedDate)
        For Each lInwardsBinLine In colInwardsBinLines
            lInwardsBinLine.ReActivateRecord(lInwardsBinLine.ID)
        Next
        Dim cInwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
        Dim colInwardsTranss As List(Of InwardsTrans)
        ' This call receives only the product ID, unlike its neighbours. Because
        ' originalDeletedDate is not passed, the date cannot narrow which InwardsTrans rows come
        ' back, and every row the single-argument method returns is reactivated.
        colInwardsTranss = cInwardsTrans.ListAsInwardsTranssByProductId(value)
        For Each lInwardsTrans In colInwardsTranss
            lInwardsTrans.ReActivateRecord(lInwardsTrans.ID)
        Next
        ' OrderLine and OrderTemplateLine are separate types. Restoring order lines has no effect
        ' on template lines, which the next block fetches with their own lookup.
        Dim cOrderLine As New OrderLine(mSysArgs, mDbTransaction)
        Dim colOrderLines As List(Of OrderLine)
        colOrderLines = cOrderLine.ListAsOrderLinesByProductId(value, originalDeletedDate)
        For Each lOrderLine In colOrderLines
            lOrderLine.ReActivateRecord(lOrderLine.ID)
        Next
        Dim cOrderTemplateLine As New OrderTemplateLine(mSysArgs, mDbTransaction)
        Dim colOrderTemplateLines As List(Of OrderTemplateLine)
        colOrderTemplateLines = cOrderTemplateLine.ListAsOrderTemplateLinesByProductId(value, originalDeletedDate)
        For Each lOrderTemplateLine In colOrderTemplateLines
            lOrderTemplateLine.ReActivateRecord(lOrderTemplateLine.ID)
        Next
        Dim cPack As New Pack(mSysArgs, mDbTransaction)
        Dim colPacks As List(Of Pack)
        colPacks = cPack.ListAsPacksByProductId(value, originalDeletedDate)
        For Each lPack In colPacks
            ' Pack rows are restored before PackJob rows. No later lookup reads a result from this
            ' loop, though, because every list is keyed only on the product ID and date given to
            ' this method.
            lPack.ReActivateRecord(lPack.ID)
        Next

        ' PackJob rows are listed by the product ID, not by the IDs of the packs just restored. A
        ' PackJob returned here is reactivated whether or not a matching Pack appeared in the
        ' previous list.
        Dim cPackJob As New PackJob(mSysArgs, mDbTransaction)
        Dim colPackJobs As List(Of PackJob)
        colPackJobs = cPackJob.ListAsPackJobsByProductId(value, originalDeletedDate)
        For Each lPackJob In colPackJobs
            lPackJob.ReActivateRecord(lPackJob.ID)
        Next
        ' The six Packrun types that follow are group product rate, invoice packaging line,
        ' invoice throughput line, product rate, summary and transfer rate. Each is fetched and
        ' reactivated on its own, so an empty list for one type does not skip the others.
        Dim cPackrunGroupProductRate As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
        Dim colPackrunGroupProductRates As List(Of PackrunGroupProductRate)
        colPackrunGroupProductRates = cPackrunGroupProductRate.ListAsPackrunGroupProductRatesByProductId(value, originalDeletedDate)
        For Each lPackrunGroupProductRate In colPackrunGroupProductRates
            lPackrunGroupProductRate.ReActivateRecord(lPackrunGroupProductRate.ID)
        Next
        Dim cPackrunInvoicePackagingLine As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
        Dim colPackrunInvoicePackagingLines As List(Of PackrunInvoicePackagingLine)
        colPackrunInvoicePackagingLines = cPackrunInvoicePackagingLine.ListAsPackrunInvoicePackagingLinesByProductId(value, originalDeletedDate)
        For Each lPackrunInvoicePackagingLine In colPackrunInvoicePackagingLines
            lPackrunInvoicePackagingLine.ReActivateRecord(lPackrunInvoicePackagingLine.ID)
        Next
        Dim cPackrunInvoiceThroughputLine As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        Dim colPackrunInvoiceThroughputLines As List(Of PackrunInvoiceThroughputLine)
        colPackrunInvoiceThroughputLines = cPackrunInvoiceThroughputLine.ListAsPackrunInvoiceThroughputLinesByProductId(value, originalDeletedDate)
        For Each lPackrunInvoiceThroughputLine In colPackrunInvoiceThroughputLines
            lPackrunInvoiceThroughputLine.ReActivateRecord(lPackrunInvoiceThroughputLine.ID)
        Next
        Dim cPackrunProductRate As New PackrunProductRate(mSysArgs, mDbTransaction)
        Dim colPackrunProductRates As List(Of PackrunProductRate)
        colPackrunProductRates = cPackrunProductRate.ListAsPackrunProductRatesByProductId(value, originalDeletedDate)
        For Each lPackrunProductRate In colPackrunProductRates
            lPackrunProductRate.ReActivateRecord(lPackrunProductRate.ID)
        Next
        ' PackrunSummary rows are restored one row at a time, like the detail lines above. Nothing
        ' in this method recalculates a summary from the lines it has restored.
        Dim cPackrunSummary As New PackrunSummary(mSysArgs, mDbTransaction)
        Dim colPackrunSummarys As List(Of PackrunSummary)
        colPackrunSummarys = cPackrunSummary.ListAsPackrunSummarysByProductId(value, originalDeletedDate)
        For Each lPackrunSummary In colPackrunSummarys
            lPackrunSummary.ReActivateRecord(lPackrunSummary.ID)
        Next
        Dim cPackrunTransferRate As New PackrunTransferRate(mSysArgs, mDbTransaction)
        Dim colPackrunTransferRates As List(Of PackrunTransferRate)
        colPackrunTransferRates = cPackrunTransferRate.ListAsPackrunTransferRatesByProductId(value, originalDeletedDate)
        For Each lPackrunTransferRate In colPackrunTransferRates
            lPackrunTransferRate.ReActivateRecord(lPackrunTransferRate.ID)
        Next
        Dim cPackToSubProduct As New PackToSubProduct(mSysArgs, mDbTransaction)
        Dim colPackToSubProducts As List(Of PackToSubProduct)
        colPackToSubProducts = cPackToSubProduct.ListAsPackToSubProductsByProductId(value, originalDeletedDate)
        For Each lPackToSubProduct In colPackToSubProducts
            lPackToSubProduct.ReActivateRecord(lPackToSubProduct.ID)
        Next
        ' Pallets and pallet lines are each listed directly by product ID. A pallet line that
        ' matches is reactivated here whether or not its pallet came back in this loop.
        Dim cPallet As New Pallet(mSysArgs, mDbTransaction)
        ' As a worked case, a product with 2 pallets and 5 pallet lines produces 2
        ' ReActivateRecord calls in this loop. It then produces 5 more in the PalletLine loop
        ' below, for 7 in all across the two blocks.
        Dim colPallets As List(Of Pallet)
        colPallets = cPallet.ListAsPalletsByProductId(value, originalDeletedDate)
        For Each lPallet In colPallets
            lPallet.ReActivateRecord(lPallet.ID)
        Next
        ' Every matching pallet line is reactivated without checking that its parent pallet is
        ' active.
        Dim cPalletLine As New PalletLine(mSysArgs, mDbTransaction)
        Dim colPalletLines As List(Of PalletLine)
        colPalletLines = cPalletLine.ListAsPalletLinesByProductId(value, originalDeletedDate)
        For Each lPalletLine In colPalletLines
            lPalletLine.ReActivateRecord(lPalletLine.ID)
        Next
        ' Payment invoice cost lines and ordinary payment invoice lines are restored in separate
        ' passes. Each pass uses the same product ID and date, so either type can return rows
        ' while the other returns none.
        Dim cPaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        Dim colPaymentInvoiceCostLines As List(Of PaymentInvoiceCostLine)
        colPaymentInvoiceCostLines = cPaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByProductId(value, originalDeletedDate)
        For Each lPaymentInvoiceCostLine In colPaymentInvoiceCostLines
            lPaymentInvoiceCostLine.ReActivateRecord(lPaymentInvoiceCostLine.ID)
        Next
        Dim cPaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
        Dim colPaymentInvoiceLines As List(Of PaymentInvoiceLine)
        colPaymentInvoiceLines = cPaymentInvoiceLine.ListAsPaymentInvoiceLinesByProductId(value, originalDeletedDate)
        For Each lPaymentInvoiceLine In colPaymentInvoiceLines
            lPaymentInvoiceLine.ReActivateRecord(lPaymentInvoiceLine.ID)
        Next
        ' PaymentPoolCost and PaymentPoolSupplierPaymentLine are two types with two lookups.
        ' Restoring pool costs does not restore the supplier payment lines, and the reverse is
        ' also true.
        Dim cPaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
        Dim colPaymentPoolCosts As List(Of PaymentPoolCost)
        colPaymentPoolCosts = cPaymentPoolCost.ListAsPaymentPoolCostsByProductId(value, originalDeletedDate)
        For Each lPaymentPoolCost In colPaymentPoolCosts
            lPaymentPoolCost.ReActivateRecord(lPaymentPoolCost.ID)
        Next
        Dim cPaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
        Dim colPaymentPoolSupplierPaymentLines As List(Of PaymentPoolSupplierPaymentLine)
        colPaymentPoolSupplierPaymentLines = cPaymentPoolSupplierPaymentLine.ListAsPaymentPoolSupplierPaymentLinesByProductId(value, originalDeletedDate)
        For Each lPaymentPoolSupplierPaymentLine In colPaymentPoolSupplierPaymentLines
            lPaymentPoolSupplierPaymentLine.ReActivateRecord(lPaymentPoolSupplierPaymentLine.ID)
        Next
        ' PaymentRunClosingBalance and PaymentRunInternalSales rows are reactivated like any other
        ' child. This method does not check the state of anything else before restoring them.
        Dim cPaymentRunClosingBalance As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
        Dim colPaymentRunClosingBalances As List(Of PaymentRunClosingBalance)
        colPaymentRunClosingBalances = cPaymentRunClosingBalance.ListAsPaymentRunClosingBalancesByProductId(value, originalDeletedDate)
        For Each lPaymentRunClosingBalance In colPaymentRunClosingBalances
            lPaymentRunClosingBalance.ReActivateRecord(lPaymentRunClosingBalance.ID)
        Next
        Dim cPaymentRunInternalSales As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
        Dim colPaymentRunInternalSaless As List(Of PaymentRunInternalSales)
        colPaymentRunInternalSaless = cPaymentRunInternalSales.ListAsPaymentRunInternalSalessByProductId(value, originalDeletedDate)
        For Each lPaymentRunInternalSales In colPaymentRunInternalSaless
            lPaymentRunInternalSales.ReActivateRecord(lPaymentRunInternalSales.ID)
        Next
        ' From here, the product-named types follow the same pattern: breakdown, external mapping,
        ' production plan lines and product links. Their place in the sequence matters only for
        ' which blocks have already run when a failure stops the method.
        Dim cProductBreakdown As New ProductBreakdown(mSysArgs, mDbTransaction)
        Dim colProductBreakdowns As List(Of ProductBreakdown)
        colProductBreakdowns = cProductBreakdown.ListAsProductBreakdownsByProductId(value, originalDeletedDate)
        For Each lProductBreakdown In colProductBreakdowns
            lProductBreakdown.ReActivateRecord(lProductBreakdown.ID)
        Next
        Dim cProductExternalMapping As New ProductExternalMapping(mSysArgs, mDbTransaction)
        Dim colProductExternalMappings As List(Of ProductExternalMapping)
        colProductExternalMappings = cProductExternalMapping.ListAsProductExternalMappingsByProductId(value, originalDeletedDate)
        For Each lProductExternalMapping In colProductExternalMappings
            lProductExternalMapping.ReActivateRecord(lProductExternalMapping.ID)
        Next
        ' The request lines, template lines and plan-to-order lines of the production plan are
        ' three types, each with its own lookup. Restoring one type leaves the other two unchanged
        ' until their own blocks run.
        Dim cProductionPlanRequestLine As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
        Dim colProductionPlanRequestLines As List(Of ProductionPlanRequestLine)
        colProductionPlanRequestLines = cProductionPlanRequestLine.ListAsProductionPlanRequestLinesByProductId(value, originalDeletedDate)
        For Each lProductionPlanRequestLine In colProductionPlanRequestLines
            lProductionPlanRequestLine.ReActivateRecord(lProductionPlanRequestLine.ID)
        Next
        Dim cProductionPlanTemplateLine As New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
        Dim colProductionPlanTemplateLines As List(Of ProductionPlanTemplateLine)
        colProductionPlanTemplateLines = cProductionPlanTemplateLine.ListAsProductionPlanTemplateLinesByProductId(value, originalDeletedDate)
        For Each lProductionPlanTemplateLine In colProductionPlanTemplateLines
            lProductionPlanTemplateLine.ReActivateRecord(lProductionPlanTemplateLine.ID)
        Next
        Dim cProductionPlanToOrderLine As New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
        Dim colProductionPlanToOrderLines As List(Of ProductionPlanToOrderLine)
        colProductionPlanToOrderLines = cProductionPlanToOrderLine.ListAsProductionPlanToOrderLinesByProductId(value, originalDeletedDate)
        For Each lProductionPlanToOrderLine In colProductionPlanToOrderLines
            lProductionPlanToOrderLine.ReActivateRecord(lProductionPlanToOrderLine.ID)
        Next
        ' The product-to-customer, order-product, pallet-type and sub-product links are separate
        ' types with their own lookups. Restoring one link type does not restore the others, so
        ' each needs its own block here.
        Dim cProductToCustomer As New ProductToCustomer(mSysArgs, mDbTransaction)
        Dim colProductToCustomers As List(Of ProductToCustomer)
        colProductToCustomers = cProductToCustomer.ListAsProductToCustomersByProductId(value, originalDeletedDate)
        For Each lProductToCustomer In colProductToCustomers
            lProductToCustomer.ReActivateRecord(lProductToCustomer.ID)
        Next
        Dim cProductToOrderProduct As New ProductToOrderProduct(mSysArgs, mDbTransaction)
        Dim colProductToOrderProducts As List(Of ProductToOrderProduct)
        colProductToOrderProducts = cProductToOrderProduct.ListAsProductToOrderProductsByProductId(value, originalDeletedDate)
        For Each lProductToOrderProduct In colProductToOrderProducts
            lProductToOrderProduct.ReActivateRecord(lProductToOrderProduct.ID)
        Next
        Dim cProductToPalletType As New ProductToPalletType(mSysArgs, mDbTransaction)
        Dim colProductToPalletTypes As List(Of ProductToPalletType)
        colProductToPalletTypes = cProductToPalletType.ListAsProductToPalletTypesByProductId(value, originalDeletedDate)
        For Each lProductToPalletType In colProductToPalletTypes
            lProductToPalletType.ReActivateRecord(lProductToPalletType.ID)
        Next
        ' ProductToSubProduct is a different type from PackToSubProduct above. Both must run for
        ' the sub-product links of packs and of products to come back.
        Dim cProductToSubProduct As New ProductToSubProduct(mSysArgs, mDbTransaction)
        Dim colProductToSubProducts As List(Of ProductToSubProduct)
        colProductToSubProducts = cProductToSubProduct.ListAsProductToSubProductsByProductId(value, originalDeletedDate)
        For Each lProductToSubProduct In colProductToSubProducts
            lProductToSubProduct.ReActivateRecord(lProductToSubProduct.ID)
        Next
        ' PurchaseOrderLine and PurchaseOrderSundryCostProduct are restored separately. A product
        ' linked only through sundry costs returns an empty list here and is handled entirely by
        ' the next block.
        Dim cPurchaseOrderLine As New PurchaseOrderLine(mSysArgs, mDbTransaction)
        Dim colPurchaseOrderLines As List(Of PurchaseOrderLine)
        colPurchaseOrderLines = cPurchaseOrderLine.ListAsPurchaseOrderLinesByProductId(value, originalDeletedDate)
        For Each lPurchaseOrderLine In colPurchaseOrderLines
            lPurchaseOrderLine.ReActivateRecord(lPurchaseOrderLine.ID)
        Next
        Dim cPurchaseOrderSundryCostProduct As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
        Dim colPurchaseOrderSundryCostProducts As List(Of PurchaseOrderSundryCostProduct)
        colPurchaseOrderSundryCostProducts = cPurchaseOrderSundryCostProduct.ListAsPurchaseOrderSundryCostProductsByProductId(value, originalDeletedDate)
        For Each lPurchaseOrderSundryCostProduct In colPurchaseOrderSundryCostProducts
            lPurchaseOrderSundryCostProduct.ReActivateRecord(lPurchaseOrderSundryCostProduct.ID)
        Next
        ' ReworkRunPack is a separate type from Pack and TransPack. Each of the three is restored
        ' only through its own block, so this loop does not touch rows of the other two types.
        Dim cReworkRunPack As New ReworkRunPack(mSysArgs, mDbTransaction)
        Dim colReworkRunPacks As List(Of ReworkRunPack)
        colReworkRunPacks = cReworkRunPack.ListAsReworkRunPacksByProductId(value, originalDeletedDate)
        For Each lReworkRunPack In colReworkRunPacks
            lReworkRunPack.ReActivateRecord(lReworkRunPack.ID)
        Next
        Dim cSalesInvoiceFileProductMapping As New SalesInvoiceFileProductMapping(mSysArgs, mDbTransaction)
        Dim colSalesInvoiceFileProductMappings As List(Of SalesInvoiceFileProductMapping)
        colSalesInvoiceFileProductMappings = cSalesInvoiceFileProductMapping.ListAsSalesInvoiceFileProductMappingsByProductId(value, originalDeletedDate)
        For Each lSalesInvoiceFileProductMapping In colSalesInvoiceFileProductMappings
            lSalesInvoiceFileProductMapping.ReActivateRecord(lSalesInvoiceFileProductMapping.ID)
        Next
        ' SalesInvoiceLine and ServiceInvoiceTemplateLineProduct are separate types. Each receives
        ' the same product ID and date, and each reactivates only its own rows.
        Dim cSalesInvoiceLine As New SalesInvoiceLine(mSysArgs, mDbTransaction)
        Dim colSalesInvoiceLines As List(Of SalesInvoiceLine)
        colSalesInvoiceLines = cSalesInvoiceLine.ListAsSalesInvoiceLinesByProductId(value, originalDeletedDate)
        For Each lSalesInvoiceLine In colSalesInvoiceLines
            lSalesInvoiceLine.ReActivateRecord(lSalesInvoiceLine.ID)
        Next
        Dim cServiceInvoiceTemplateLineProduct As New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
        Dim colServiceInvoiceTemplateLineProducts As List(Of ServiceInvoiceTemplateLineProduct)
        colServiceInvoiceTemplateLineProducts = cServiceInvoiceTemplateLineProduct.ListAsServiceInvoiceTemplateLineProductsByProductId(value, originalDeletedDate)
        For Each lServiceInvoiceTemplateLineProduct In colServiceInvoiceTemplateLineProducts
            lServiceInvoiceTemplateLineProduct.ReActivateRecord(lServiceInvoiceTemplateLineProduct.ID)
        Next
        ' SupplierProductDeductionDefault rows are listed and reactivated one at a time, like the
        ' other types. With n matching rows this block makes one lookup and n ReActivateRecord
        ' calls.
        Dim cSupplierProductDeductionDefault As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
        Dim colSupplierProductDeductionDefaults As List(Of SupplierProductDeductionDefault)
        colSupplierProductDeductionDefaults = cSupplierProductDeductionDefault.ListAsSupplierProductDeductionDefaultsByProductId(value, originalDeletedDate)
        For Each lSupplierProductDeductionDefault In colSupplierProductDeductionDefaults
            lSupplierProductDeductionDefault.ReActivateRecord(lSupplierProductDeductionDefault.ID)
        Next
        ' TemplatePackJob is a different type from PackJob, which was restored earlier. Both
        ' blocks must run for each type's rows tied to the product to come back.
        Dim cTemplatePackJob As New TemplatePackJob(mSysArgs, mDbTransaction)
        Dim colTemplatePackJobs As List(Of TemplatePackJob)
        colTemplatePackJobs = cTemplatePackJob.ListAsTemplatePackJobsByProductId(value, originalDeletedDate)
        For Each lTemplatePackJob In colTemplatePackJobs
            lTemplatePackJob.ReActivateRecord(lTemplatePackJob.ID)
        Next
        Dim cTransPack As New TransPack(mSysArgs, mDbTransaction)
        Dim colTransPacks As List(Of TransPack)
        ' Like the InwardsTrans lookup, this call receives only the product ID and not
        ' originalDeletedDate. Every TransPack row the single-argument method returns is
        ' reactivated, whatever date it was deleted on.
        colTransPacks = cTransPack.ListAsTransPacksByProductId(value)
        For Each lTransPack In colTransPacks
            lTransPack.ReActivateRecord(lTransPack.ID)
        Next
        Dim cVariety As New Variety(mSysArgs, mDbTransaction)
        Dim colVarietys As List(Of Variety)
        ' Varieties are fetched with ListAsVarietysByWasteProductId rather than a ByProductId
        ' lookup. This block restores only the varieties found through that waste-product link,
        ' still limited by originalDeletedDate.
        colVarietys = cVariety.ListAsVarietysByWasteProductId(value, originalDeletedDate)
        ' Variety is the last type in the sequence. When this loop ends, the Sub returns without a
        ' result, so a caller cannot learn from this method how many rows of any type were
        ' restored.
        For Each lVariety In colVarietys
            lVariety.ReActivateRecord(lVariety.ID)
        Next
    End Sub

#End Region

End Class
