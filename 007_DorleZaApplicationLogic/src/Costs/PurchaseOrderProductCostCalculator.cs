/*
 * Splits each purchase order sundry cost line across the products it covers and saves one
 * PurchaseOrderSundryCostProduct record per product. The entry points by sundry cost ids, by
 * purchase order or by a single data row all reach the seven-argument overload. That overload
 * deletes the line's existing product records, asks CalculateQuantityForProducts for a per-product
 * basis, and shares the line's quantity in proportion to it. The basis comes from purchase order
 * line values for percent-of-wholesale costs, and from receipted pallets of the inwards receipt
 * for the other charge methods; OperationalCostCalculator filters the rows first in both cases.
 * One business object instance is reused for every record saved.
 */
using DorleZa.BusinessObjects;
using static DorleZa.BusinessObjects.Util;
using Torvovia.Core;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace DorleZa.ApplicationLogic.Costs
{
    /// <summary>
    /// The business object and the cost calculator are created once in the constructor and share
    /// the caller's transaction.
    /// </summary>
    public class PurchaseOrderProductCostCalculator
    {
        ISystemArguments _sysArgs;
        DbTransaction _dbTrans;
        PurchaseOrderSundryCostProduct _businessObject;
        OperationalCostCalculator _costCalculator;

        public PurchaseOrderProductCostCalculator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
            _businessObject = new PurchaseOrderSundryCostProduct(sysArgs, dbTrans);
            _costCalculator = new OperationalCostCalculator(_sysArgs, _dbTrans);
        }

        /// <summary>
        /// Loads the cost lines for the given sundry cost ids, passing 0 for the purchase order,
        /// and processes each one; the first failure stops the loop and is returned.
        /// </summary>
        public IMethodResult CreateRecordsForPurchaseOrderSundryCost(List<int> poSundryCostTypeIds)
        {
            try{
                var dt = _businessObject.FetchPurchaseOrderSundryCostData(poSundryCostTypeIds, 0);
                foreach (DataRow dr in dt.Rows)
                {
                    CreateRecordsForPurchaseOrderSundryCost(dr).ThrowIfError();
                }
            }
            catch (Exception e)
            {
                return new MethodResult(e);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// Selects every cost line of one purchase order, passing null for the id list.
        /// </summary>
        public IMethodResult CreateRecordsForPurchaseOrderSundryCost(int purchaseOrderId)
        {
            try{
                var dt = _businessObject.FetchPurchaseOrderSundryCostData(null, purchaseOrderId);
                foreach (DataRow dr in dt.Rows)
                {
                    CreateRecordsForPurchaseOrderSundryCost(dr).ThrowIfError();
                }
            }
            catch (Exception e)
            {
                return new MethodResult(e);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        public IMethodResult CreateRecordsForPurchaseOrderSundryCost(DataRow row)
        {
            int costLineId = row.NzInt("PurchaseOrderSundryCostId");
            int sundryCostTypeId = row.NzInt("SundryCostTypeId");
            int chargeMethodId = row.NzInt("ChargeMethodID");
            int purchaseOrderId = row.NzInt("PurchaseOrderId");
            int inwardsReceiptId = row.NzInt("InwardsReceiptId");

            decimal price = row.NzDec("PricePerUnit");
            decimal quantity = row.NzDec("Quantity");

            return CreateRecordsForPurchaseOrderSundryCost(inwardsReceiptId, purchaseOrderId, sundryCostTypeId, chargeMethodId, costLineId, quantity, price);
        }

        public IMethodResult CreateRecordsForPurchaseOrderSundryCost(int inwardsReceiptId, int purchaseOrderId, int sundryCostTypeId, int chargeMethodId, int costLineId, decimal quantity, decimal price)
        {
            // Existing product records for this cost line are deleted first, so a rerun replaces
            // them rather than adding to them. If the delete fails, its result is returned and
            // nothing is written.
            _businessObject.EnforceDelete = true;
            IMethodResult result = _businessObject.DeleteRecordsByPurchaseOrderSundryCostId(costLineId, false, true);
            if (result.Result != IMethodResult.MethodResultStatus.Good)
                return result;

            var productQuantities = CalculateQuantityForProducts(inwardsReceiptId, purchaseOrderId, sundryCostTypeId, chargeMethodId, costLineId);

            // When the basis totals zero or less, no records are created and the call still
            // reports success.
            decimal totalQuantity = productQuantities.GetTotalQuantity();
            if (totalQuantity > 0)
            {
                foreach (var dc in productQuantities.Dictionary)
                {

                    _businessObject.AddNew();
                    _businessObject.PurchaseOrderSundryCostId = costLineId;
                    _businessObject.ProductId = dc.Key;
                    // Each product gets the line quantity scaled by its share of the basis, e.g.
                    // quantity 10 with bases 30 and 70 gives 3 and 7.
                    _businessObject.Quantity = quantity * (dc.Value / totalQuantity);
                    if (chargeMethodId == ChargeMethod.ChargeMethodEnum.PercentGrossWholesale)
                    {
                        // Percent-of-wholesale prices are stored as fractions, e.g. a price of 15
                        // becomes a rate of 0.15.
                        _businessObject.Rate = price / 100;
                    }
                    else
                    {
                        _businessObject.Rate = price;
                    }

                    // Products whose share works out to zero are not saved.
                    if (_businessObject.Quantity == 0.00m)
                        continue;

                    result = _businessObject.SaveRecord();
                    if (result.Result != IMethodResult.MethodResultStatus.Good)
                    {
                        // The purchase order number is prefixed so the failing order can be
                        // identified from the message.
                        result.ErrorMessage = "Error processing Purchase Order " + _businessObject.PurchaseOrderSundryCost.PurchaseOrder.PurchaseOrderNumber + " : " + result.ErrorMessage;
                        return result;
                    }
                }
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// Returns a per-product basis, not final quantities; callers divide each value by the
        /// total. Any charge method not handled below returns an empty helper.
        /// </summary>
        public DictionaryHelper CalculateQuantityForProducts(int inwardsReceiptId, int purchaseOrderId, int sundryCostTypeId, int chargeMethodId, int costLineId)
        {
            var productQuantityList = new DictionaryHelper();

            if (chargeMethodId == ChargeMethod.ChargeMethodEnum.PercentGrossWholesale)
            {

                PurchaseOrderLine.FilterArguments fargs = new PurchaseOrderLine.FilterArguments();
                fargs.set_PurchaseOrderId("=", purchaseOrderId);

                var factory = new PurchaseOrderLine(_sysArgs, _dbTrans);

                var dt = factory.ListAsDataTableFull(fargs);

                var workTable = _costCalculator.ValidateDataRowsForOperationalCost((int)CharacteristicParent.CharacteristicParentIndex.PurchaseOrder, sundryCostTypeId, costLineId, dt);

                var q = workTable.AsEnumerable().GroupBy(g => g.NzInt("ProductId"));

                foreach (var group in q)
                {
                    // The basis is the product's line value, price times quantity, summed over its
                    // purchase order lines.
                    productQuantityList.Allocate(group.Key, group.Sum(x => (x.NzDec("Price") * (decimal)x.NzInt("Quantity"))));
                }

            }
            else
            {
                InwardsReceipt bo = new InwardsReceipt(_sysArgs, _dbTrans);
                var dtx = bo.ListReceiptedPalletsDetails(inwardsReceiptId);

                var workTable = _costCalculator.ValidateDataRowsForOperationalCost((int)CharacteristicParent.CharacteristicParentIndex.PurchaseOrder, sundryCostTypeId, costLineId, dtx);

                // Every receipt-based method uses only rows with no positive SourcePalletId.
                var filter = workTable.AsEnumerable().Where(dr => dr.NzInt("SourcePalletId") <= 0);
                var shallowWorkTable = filter.CopyToDataTableElseClone();


                switch (chargeMethodId)
                {
                    case ChargeMethod.ChargeMethodEnum.Kilograms:
                        foreach (var group in shallowWorkTable.AsEnumerable().GroupBy(g => g.NzInt("ProductId")))
                        {
                            productQuantityList.Allocate(group.Key, group.Sum(x => x.NzDec("UnitWeight") * (decimal)x.NzInt("Units")));
                        }

                        break;
                    case ChargeMethod.ChargeMethodEnum.Units:
                        foreach (var group in shallowWorkTable.AsEnumerable().GroupBy(g => g.NzInt("ProductId")))
                        {
                            productQuantityList.Allocate(group.Key, (decimal)group.Sum(x => x.NzInt("Units")));
                        }
                        break;
                    case ChargeMethod.ChargeMethodEnum.Physical:
                        // Physical splits each pallet by weight. A pallet holding 2 units of 10 kg
                        // of product A and 3 units of 20 kg of product B gives A 20/80 = 0.25 and
                        // B 60/80 = 0.75, so each pallet contributes a total of 1 across its
                        // products.
                        foreach (var group in workTable.AsEnumerable().Where(x => x.NzInt("SourcePalletId") <= 0).
                            GroupBy(g => g.NzStr("PalletNumber")))
                        {
                            var sum = group.Sum(x => x.NzDec("UnitWeight") * (decimal)x.NzInt("Units"));
                            // A pallet with zero total weight is skipped, which also avoids
                            // dividing by zero.
                            if (sum == 0.00m)
                                continue;

                            foreach (var dr in group)
                            {
                                var ratio = (dr.NzDec("UnitWeight") * (decimal)dr.NzInt("Units")) / sum;
                                productQuantityList.Allocate(dr.NzInt("ProductId"), ratio);

                            }
                        }

                        break;
                    case ChargeMethod.ChargeMethodEnum.PalletCount:
                        foreach (var group in shallowWorkTable.AsEnumerable().GroupBy(g => g.NzInt("ProductId")))
                        {
                            // PalletCount and PalletTCE sum the rows' PerCount and PerTCE values
                            // for each product.
                            productQuantityList.Allocate(group.Key, group.Sum(x => x.NzDec("PerCount")));
                        }
                        break;
                    case ChargeMethod.ChargeMethodEnum.PalletTCE:

                        foreach (var group in shallowWorkTable.AsEnumerable().GroupBy(g => g.NzInt("ProductId")))
                        {
                            productQuantityList.Allocate(group.Key, group.Sum(x => x.NzDec("PerTCE")));
                        }
                        break;

                }
            }
            return productQuantityList;
        }
    }
}
