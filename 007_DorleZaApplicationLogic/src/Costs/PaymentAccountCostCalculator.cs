/*
 * Rebuilds the stored per-product costs that come from payment account operational costs. The
 * public static entry points choose which rows to work on: those flagged
 * RequiresCostRecalculation, or given account ids in batches. They then run an instance bound to
 * one transaction, opening one when none is passed. The instance reads sold rows per account and
 * each account's operational cost lines with their charge method and rate. It turns each line into
 * PalletLineStoredCost rows per despatch product summary, sized by sold pallets, net kilograms or
 * TCE. Old stored rows are deleted before the new ones are bulk inserted, and the products'
 * recalculation flag is cleared last.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.BusinessObjects;
using static DorleZa.BusinessObjects.Util;
using Torvovia.Core;
using Torvovia.Interfaces;
using Util = Torvovia.Core.Util;

namespace DorleZa.ApplicationLogic.Costs
{
    /// <summary>
    /// Instances keep the system arguments and transaction handed in, and every query, delete and
    /// insert below runs on that same transaction.
    /// </summary>
    public class PaymentAccountCostCalculator
    {
        ISystemArguments _sysArgs { get; set; }
        DbTransaction _dbTrans { get; set; }

        public PaymentAccountCostCalculator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        /// <summary>
        /// Recalculates only the rows the view marks with RequiresCostRecalculation = true;
        /// bgWorker, when given, receives progress percentages.
        /// </summary>
        public static IMethodResult RecalculatePaymentAccountCosts(ISystemArguments sysArgs, DbTransaction tran, BackgroundWorker bgWorker = null)
        {
            vw_PaymentAccountCostCalculation.FilterArguments fargs = new vw_PaymentAccountCostCalculation.FilterArguments();
            fargs.set_RequiresCostRecalculation("=", true);
            return RecalculatePaymentAccountCosts(sysArgs, fargs, tran, bgWorker);
        }

        /// <summary>
        /// Splits the distinct ids into batches of at most 1500 and recalculates each through the
        /// filter overload. ThrowIfError turns the first failed batch into an exception, which
        /// stops the loop and comes back as a failed MethodResult. With tran null, each batch gets
        /// its own transaction from the filter overload.
        /// </summary>
        public static IMethodResult RecalculatePaymentAccountCosts(ISystemArguments sysArgs, DbTransaction tran, IEnumerable<int> paymentAccountIds)
        {
            try
            {
                foreach (var batch in paymentAccountIds.Distinct().InBatches(1500))
                {
                    vw_PaymentAccountCostCalculation.FilterArguments fargs = new vw_PaymentAccountCostCalculation.FilterArguments();
                    fargs.set_PaymentAccountIds("=", batch.ToList());
                    RecalculatePaymentAccountCosts(sysArgs, fargs, tran, null).ThrowIfError();
                }
            }
            catch(Exception e)
            {
                return new MethodResult(e);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// With a transaction passed in, the work joins it; without one,
        /// Util.WrapActionInTransaction supplies one and the instance runs inside it.
        /// </summary>
        public static IMethodResult RecalculatePaymentAccountCosts(ISystemArguments sysArgs, vw_PaymentAccountCostCalculation.FilterArguments fargs, DbTransaction trans = null, BackgroundWorker bgWorker = null)
        {
            if (trans != null)
            {
                PaymentAccountCostCalculator cl = new PaymentAccountCostCalculator(sysArgs, trans);
                return cl.RecalculatePaymentAccountCosts(fargs, bgWorker);
            }
            else
            {
                return Util.WrapActionInTransaction(sysArgs, tx =>
                {
                    PaymentAccountCostCalculator cl = new PaymentAccountCostCalculator(sysArgs, tx);
                    return cl.RecalculatePaymentAccountCosts(fargs, bgWorker);
                }, false);
            }
        }

        /// <summary>
        /// Order matters here. New stored-cost rows are only staged in the bulk insert helper while
        /// reading; existing rows for the affected products are deleted next, the staged rows are
        /// inserted after, and the RequiresCostRecalculation flag is cleared last. Deleting after
        /// the insert would remove the fresh rows. Any exception, including one raised by
        /// ThrowIfError, is returned as a failed MethodResult.
        /// </summary>
        IMethodResult RecalculatePaymentAccountCosts(vw_PaymentAccountCostCalculation.FilterArguments fargs, BackgroundWorker bgWorker = null)
        {
            try
            {
                DataTable dtSoldInfo = FetchPaymentAccountSoldInfo(fargs);
                // Groups sold rows by account so each cost line can find its account's products; a
                // lookup yields an empty sequence for a key with no rows rather than throwing.
                var accountSoldInfo = dtSoldInfo.AsEnumerable().ToLookup(dr => dr.NzInt("PaymentAccountId"));
                DataTable costWork = new DataTable();
                // Only accounts that appear in the sold rows have their operational cost lines
                // fetched.
                var accountIds = accountSoldInfo.Select(lg => lg.Key).Distinct().ToList();
                costWork = FetchPaymentAccountCostsRequiringRecalculation(accountIds);

                BulkInsertHelper bih = new BulkInsertHelper(_sysArgs, _dbTrans, null);
                bih.Add(new PalletLineStoredCost());
                int cnt = 0;

                foreach (var grp in costWork.AsEnumerable().GroupBy(dr => dr.NzInt("PaymentAccountId")))
                {
                    var products = accountSoldInfo[grp.Key].ToList();
                    // Accounts with no sold rows produce no stored costs and are skipped.
                    if (products.Count() == 0)
                        continue;
                    DataTable productTable = products.CopyToDataTable();

                    foreach (DataRow row in grp)
                    {
                        if (bgWorker != null)
                        {
                            cnt++;
                            // The percentage counts processed cost rows over all cost rows
                            // fetched, e.g. the 3rd of 8 rows reports Math.Round(37.5) = 38. Rows
                            // of skipped accounts are never counted, so the figure can end below
                            // 100.
                            bgWorker.ReportProgress((int)Math.Round(((double)cnt / (double)costWork.Rows.Count) * 100));
                        }
                        int paymentAccountId = row.NzInt("PaymentAccountId");
                        int sundryCostTypeId = row.NzInt("SundryCostTypeId");
                        int paymentAccountOperationalCostId = row.NzInt("PaymentAccountOperationalCostId");
                        int chargeMethod = row.NzInt("ChargeMethodId");

                        OperationalCostCalculator calc = new OperationalCostCalculator(_sysArgs, _dbTrans);

                        // Narrows the account's sold products to those valid for this operational
                        // cost line, identified by its parent type, sundry cost type and line id.
                        var workTable = calc.ValidateDataRowsForOperationalCost((int)CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost, sundryCostTypeId, paymentAccountOperationalCostId, productTable);
                        // Yields one quantity per despatch product summary id, measured in the
                        // unit the line's charge method selects.
                        var dc = CalculateQuantityForPaymentAccountOperationalCost(chargeMethod, workTable);
                        foreach (var item in dc.Dictionary)
                        {
                            // A zero quantity or a zero rate creates no row.
                            if (item.Value == 0.00m)
                                continue;
                            decimal rate = row.NzDec("Rate");
                            if (rate == 0.00m)
                                continue;
                            DataRow newRow = bih.InitNewRow(new PalletLineStoredCost());
                            newRow["PalletLineId"] = -1;
                            newRow["CharacteristicParentId"] = CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost;
                            newRow["Quantity"] = item.Value;
                            newRow["Rate"] = rate;
                            // UniqueParentId holds the payment account, which the first delete in
                            // DeletePaymentAccountStoredCosts matches against
                            // PaymentAccountOperationalCost.PaymentAccountId.
                            newRow["UniqueParentId"] = paymentAccountId;

                            newRow["SundryCostTypeId"] = sundryCostTypeId;
                            newRow["DespatchProductSummaryId"] = item.Key;
                            newRow["GstApplicable"] = row.NzDec("GstApplicable");

                            bih.AddRow(new PalletLineStoredCost(), newRow);
                        }
                    }
                }

                // Every product in the sold rows counts as affected, including those that received
                // no new rows, so their old stored costs are cleared and their flag reset too.
                var affectedProductIds = dtSoldInfo.AsEnumerable().Select(dr => dr.NzInt("DespatchProductSummaryId")).Distinct().ToList();

                DeletePaymentAccountStoredCosts(affectedProductIds).ThrowIfError();


                bih.PerformBulkInsert().ThrowIfError();

               

                // Clearing RequiresCostRecalculation keeps these products out of the next run of
                // the flag-driven overload.
                new DespatchProductSummary(_sysArgs, _dbTrans).BulkUpdateFields(affectedProductIds.Distinct().ToList(), true, new BulkUpdateField("RequiresCostRecalculation", false)).ThrowIfError();
            }
            catch (Exception e)
            {
                return new MethodResult(e);
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// Runs two deletes. The first removes payment-account stored costs whose UniqueParentId
        /// account has no PaymentAccountOperationalCost row matching the DeletedDate value in the
        /// query, across all products. The second removes, in batches of 1500 with EnforceDelete
        /// set, every stored cost row for the given products, filtered only by despatch product
        /// summary id.
        /// </summary>
        IMethodResult DeletePaymentAccountStoredCosts(IEnumerable<int> despatchProductSummaryIds)
        {
            try
            {
                string sql = $@"
                    DELETE FROM PalletLineStoredCost WHERE CharacteristicParentId = {(int)CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost} AND NOT EXISTS (SELECT PaymentAccountOperationalCostId FROM PaymentAccountOperationalCost WHERE PaymentAccountId = UniqueParentId AND DeletedDate = '2099-12-31')";
                using (System.Data.Common.DbCommand cmd = Data.CreateCommand(_sysArgs, _dbTrans, new FilterArguments(), sql, "", "", ""))
                {
                    // The first delete is not limited to the given products; its command gets a
                    // 600-second timeout.
                    cmd.CommandTimeout = 600;
                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd);
                }

                PalletLineStoredCost palletLineStoredCost = new PalletLineStoredCost(_sysArgs, _dbTrans);
                palletLineStoredCost.EnforceDelete = true;
                foreach (var batch in despatchProductSummaryIds.Distinct().InBatches(1500))
                {
                    PalletLineStoredCost.FilterArguments fargs = new PalletLineStoredCost.FilterArguments();
                    fargs.set_DespatchProductSummaryIds("=", batch.ToList());
                    palletLineStoredCost.DeleteRecordsByFilterArguments(fargs, false, true).ThrowIfError();
                }
            }
            catch (Exception e)
            {
                return new MethodResult(e);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// Rows without a positive DespatchProductSummaryId are ignored. Pallets uses SoldUnits,
        /// WeightNett uses KgSold and WeightTCE uses TceSold; any other charge method leaves the
        /// dictionary empty, so that cost line adds no rows.
        /// </summary>
        public DictionaryHelper CalculateQuantityForPaymentAccountOperationalCost(int chargeMethodId, DataTable sourceTable)
        {
            DictionaryHelper dc = new DictionaryHelper();

            foreach (DataRow row in sourceTable.Rows)
            {
                int despatchProductSummaryId = row.NzInt("DespatchProductSummaryId");
                if (despatchProductSummaryId <= 0)
                    continue;

                switch (chargeMethodId)
                {
                    case ChargeMethod.ChargeMethodEnum.Pallets:
                        dc.Allocate(despatchProductSummaryId, row.NzDec("SoldUnits"));
                        break;
                    case ChargeMethod.ChargeMethodEnum.WeightNett:
                        dc.Allocate(despatchProductSummaryId, row.NzDec("KgSold"));
                        break;
                    case ChargeMethod.ChargeMethodEnum.WeightTCE:
                        dc.Allocate(despatchProductSummaryId, row.NzDec("TceSold"));
                        break;

                }
            }

            return dc;
        }

        public DataTable FetchPaymentAccountSoldInfo(vw_PaymentAccountCostCalculation.FilterArguments fargs)
        {
            vw_PaymentAccountCostCalculation viewBiz = new vw_PaymentAccountCostCalculation(_sysArgs, _dbTrans);
            return viewBiz.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Fetches cost lines for the given accounts 1000 ids at a time and merges each batch into
        /// one table. The GROUP BY lists every selected column, so identical rows collapse into
        /// one. An empty id list returns an empty table with no columns.
        /// </summary>
        public DataTable FetchPaymentAccountCostsRequiringRecalculation(IEnumerable<int> paymentAccountIds)
        {
            DataTable returnTable = new DataTable();
            foreach (var batch in paymentAccountIds.Distinct().InBatches(1000))
            {
                PaymentAccountOperationalCost.FilterArguments args = new PaymentAccountOperationalCost.FilterArguments();
                args.set_PaymentAccountIds("=", batch.ToList());

                string sql = $@"
                    SELECT
                        SundryCostType.ChargeMethodId,
                        PaymentAccountOperationalCost.PaymentAccountOperationalCostId,
                        PaymentAccountOperationalCost.PaymentAccountId,
                        PaymentAccountOperationalCost.SundryCostTypeId,
                        PaymentAccountOperationalCost.Rate,
                        PaymentAccountOperationalCost.GstApplicable
                    FROM
                        PaymentAccountOperationalCost
                        INNER JOIN SundryCostType ON PaymentAccountOperationalCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                ";

                string group = $@" 
                    GROUP BY
                        SundryCostType.ChargeMethodId,
                        PaymentAccountOperationalCost.PaymentAccountOperationalCostId,
                        PaymentAccountOperationalCost.PaymentAccountId,
                        PaymentAccountOperationalCost.SundryCostTypeId,
                        PaymentAccountOperationalCost.Rate,
                        PaymentAccountOperationalCost.GstApplicable
                    ";

                using (System.Data.Common.DbCommand cmd = Data.CreateCommand(_sysArgs, _dbTrans, args, sql, Data.CreateWhereFromArrayList(args), System.String.Empty, group))
                {
                    returnTable.Merge(Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd));
                }
            }

            return returnTable;
        }
    }

   

}
