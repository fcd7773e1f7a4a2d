/*
 * Calculates percentage-of-sale stored costs for orders and bulk inserts them as pallet line
 * stored cost rows. CalculatePercentageOfFob takes order IDs from the profit and loss process
 * queue, or from all orders, and passes them to ProcessBatch in batches of 400. It reports
 * progress through LogMessage and stops at the first batch that fails. ProcessBatch matches each
 * cost line against the order's net sales and stores one row per net sale line that passes the
 * characteristic check.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Linq.Expressions;
using DorleZa.ApplicationLogic.Costs;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    public class FobCalculator
    {
        private ISystemArguments _sysArgs { get; set; }
        private System.Data.Common.DbTransaction _dbTrans { get; set; }
        private bool _reverseCreditToCustomer;

        /// <summary>
        /// When false, every order is processed even if the registry enables the process queue.
        /// </summary>
        public bool UseProcessQueue { get; set; } = true;

        /// <summary>
        /// Raised with a percentage and a message text; the null-conditional calls mean having no
        /// subscriber is fine.
        /// </summary>
        public event LogMessageEventHandler LogMessage;
        public delegate void LogMessageEventHandler(int percentage, string message);

        public FobCalculator(ISystemArguments sysArgs, System.Data.Common.DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
            _reverseCreditToCustomer = DorleZa.BusinessObjects.Registry.AppReg(sysArgs, dbTrans).ReverseCreditToCustomer;
        }

        public IMethodResult CalculatePercentageOfFob()
        {
            try
            {
                List<int> pendingOrderIds = new List<int>();
                // The registry flag is read again on every call, so the source of orders is
                // decided per run rather than at construction.
                if (UseProcessQueue && DorleZa.BusinessObjects.Registry.AppReg(_sysArgs, _dbTrans).EnableProfitAndLossProcessQueue)
                {
                    pendingOrderIds = FobCalculatorDataFetch.FetchPendingOrderIds(_sysArgs, _dbTrans);
                }
                else
                {   // Otherwise, calculate for all orders.
                    pendingOrderIds = DorleZa.BusinessObjects.RadQueryBuilder.RadQueryBuilderUtils
                    .BuildQuery(new DorleZa.BusinessObjects.Order(_sysArgs, _dbTrans))
                    .Select<DorleZa.BusinessObjects.Order>(new[] { "OrderID" })
                    .ExecuteToList<int>(0, new DorleZa.BusinessObjects.Order.FilterArguments());
                }

                // An empty order list produces no batches, so no division happens and only the
                // final 100% message is raised.
                foreach (var batch in pendingOrderIds.InBatches(400))
                {
                    int percentage = (int)Math.Round((double)batch.Count() / pendingOrderIds.Count * 100d);
                    LogMessage?.Invoke(percentage, string.Format("Calculating percentage of sale costs for {0}/{1} orders.", batch.Count(), pendingOrderIds.Count));
                    // ThrowIfError turns a failed batch into a MethodResultException, whose result
                    // is returned unchanged by the catch below.
                    ProcessBatch(batch.ToList()).ThrowIfError();
                }
                LogMessage?.Invoke(100, "Calculated percentage of sale costs.");
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Successful);
        }
        
        public IMethodResult ProcessBatch(List<int> orderIds)
        {
            var costs = FobCalculatorDataFetch.FetchCosts(_sysArgs, _dbTrans, orderIds);
            // A batch with no cost lines returns success without fetching FOB costs or net sales
            // and without inserting anything.
            if (costs.Rows.Count == 0)
                return new MethodResult(IMethodResult.MethodResultStatus.Successful);

            // FOB stored costs are grouped by pallet line so they can be subtracted from that
            // line's net sale total further down.
            var stDupFob = FobCalculatorDataFetch.FetchFobStoredCosts(_sysArgs, _dbTrans, orderIds)
                .AsEnumerable()
                .ToLookup(dr => dr.NzInt("PalletLineId"));

            ILookup<int, DataRow> netSales = FobCalculatorDataFetch.FetchNetSales(_sysArgs, _dbTrans, orderIds)
                .AsEnumerable()
                .ToLookup(dr => dr.NzInt("OrderID"));

            var bulkInsertHelper = new BulkInsertHelper(_sysArgs, _dbTrans);
            // The helper is given its own PalletLineStoredCost instance, while
            // storedCostPalletLine below is reused as the buffer: AddNew, set the fields, then
            // AddRow for each net sale.
            bulkInsertHelper.Add(new PalletLineStoredCost(_sysArgs, _dbTrans));
            var storedCostPalletLine = new PalletLineStoredCost(_sysArgs, _dbTrans);
            foreach (DataRow dr in costs.Rows)
            {
                int testOperationalCharacteristicParentId = dr.NzInt("CharacteristicParentId");
                int testOperationalCostId = dr.NzInt("CostLineId");
                int operationalChargeMethodId = dr.NzInt("ChargeMethodId");
                int orderId = dr.NzInt("OrderID");
                var filterNetSales = netSales[orderId];
                // This check is needed because CopyToDataTable throws on an empty sequence, so
                // orders without net sales are skipped.
                if (filterNetSales.Count() == 0)
                    continue;

                DataTable filteredNetSales = OperationalCostCharacteristicComparer.ValidateDataRowsForOperationalCost(_sysArgs, _dbTrans,
                    (CharacteristicParent.CharacteristicParentIndex)testOperationalCharacteristicParentId, testOperationalCostId,
                    filterNetSales.CopyToDataTable());

                foreach (DataRow netSale in filteredNetSales.Rows)
                {
                    decimal netSaleTotal = netSale.NzDec("NetSaleTotal");

                    // Subtract the fob cost from the total in the case of FOB
                    if (operationalChargeMethodId == ChargeMethod.ChargeMethodEnum.PercentageOfDifferenceBetweenInvoiceTotalAndFob)
                    {
                        // A pallet line with no FOB rows yields an empty group that sums to 0. For
                        // example, a net sale of 1000 with FOB rows of 300 and 200 stores a
                        // quantity of 500.
                        var dupFob = stDupFob[netSale.NzInt("PalletLineId")];
                        netSaleTotal -= dupFob.Sum(dr => CalculateFobCost(dr));
                    }

                    storedCostPalletLine.AddNew();
                    storedCostPalletLine.PalletLineId = netSale.NzInt("PalletLineId");
                    storedCostPalletLine.CharacteristicParentId = dr.NzInt("CharacteristicParentId");
                    // Quantity holds the monetary base, the net sale total, and Rate holds the
                    // cost line's percentage rate.
                    storedCostPalletLine.Quantity = netSaleTotal;
                    storedCostPalletLine.Rate = dr.NzDec("Rate");
                    storedCostPalletLine.UniqueParentId = dr.NzInt("CostLineId");
                    storedCostPalletLine.SundryCostTypeId = dr.NzInt("SundryCostTypeId");
                    storedCostPalletLine.GstApplicable = dr.Nz<bool>("GstApplicable", false);

                    bulkInsertHelper.AddRow(storedCostPalletLine).ThrowIfError();
                }
            }

            // All rows for the batch are inserted in one call after every cost line has been
            // processed.
            bulkInsertHelper.PerformBulkInsert().ThrowIfError();
            return new MethodResult(IMethodResult.MethodResultStatus.Successful);
        }

        /// <summary>
        /// The FOB cost of a stored cost row is just its TotalCost value.
        /// </summary>
        private decimal CalculateFobCost(DataRow row)
        {
            decimal fobCost = row.NzDec("TotalCost");
            return fobCost;
        }
        
    }
}
