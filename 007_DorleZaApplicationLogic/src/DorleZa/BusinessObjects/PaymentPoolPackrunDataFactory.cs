/*
 * Builds one DataTable of packrun-level payment rows for a payment pool and then adds per-row cost
 * columns to it. FetchPoolData drives the work: building the filter arguments runs
 * InitSqlVariables, which sets the pool id, the size column and the UniqueId SQL expression that
 * the main query needs. FetchProductData then reads the packrun summary view and evens out rates
 * within each pivot group. Pool costs, sundry costs, adjusted returns and sales-percentage costs
 * are layered on in that order. The lazily loaded PaymentPool record and the cached pivot field
 * list are shared by every step.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Dapper;
using DorleZa.ApplicationLogic.Costs;
using DorleZa.Interfaces;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.BusinessObjects
{
    public class PaymentPoolPackrunDataFactory
    {
        /// <summary>
        /// Supplies registry settings and the database; it is also cast to IDalvaVanbase to reach
        /// Db.
        /// </summary>
        private ISystemArguments _sysArgs;
        /// <summary>
        /// Current pool id, set by InitSqlVariables and FetchPoolData; the PaymentPool property
        /// reopens its record whenever this changes.
        /// </summary>
        private int _paymentPoolId;
        /// <summary>
        /// SQL select expression producing the UniqueId column, chosen by payment level in
        /// InitSqlVariables; FetchProductData requires it to be set first.
        /// </summary>
        private string _uniqueId;
        /// <summary>
        /// Column-name strings in the same "{id}_Cost" and "{id}_CostAdj" pattern that AddPoolCosts
        /// uses.
        /// </summary>
        private string _freightCostDescription = $"{-2}_Cost";
        private string _freightCostDescriptionAdj = $"{-2}_CostAdj";
        /// <summary>
        /// Source column for ProductSize in the main query; InitSqlVariables switches both size
        /// fields to FruitPerPack when the registry asks for it.
        /// </summary>
        private string _productSizeFieldDesc = "ProductSizeDescription";
        private string _productSizeField = "ProductSizeId";
        /// <summary>
        /// When true, InitSqlVariables returns at once and keeps the previously set values.
        /// </summary>
        private bool _skipInitialisation = false;
        /// <summary>
        /// Cached pool record, created on first use by the PaymentPool property.
        /// </summary>
        private PaymentPool _paymentPool = null;
        /// <summary>
        /// Cached pivot field names, built once on first access to PivotFields and reused
        /// afterwards.
        /// </summary>
        private List<string> _fieldList;

        /// <summary>
        /// Casting _sysArgs throws InvalidCastException if the arguments object does not implement
        /// IDalvaVanbase.
        /// </summary>
        private Database Db
        {
            get { return ((IDalvaVanbase)_sysArgs).Db; }
        }

        /// <summary>
        /// Only stores the arguments; no database access happens until a fetch method is called.
        /// </summary>
        public PaymentPoolPackrunDataFactory(ISystemArguments sysArgs)
        {
            _sysArgs = sysArgs;
        }

        /// <summary>
        /// Fetch packrun payment data for a pool
        /// </summary>
        /// <param name="paymentPoolId"></param>
        public DataTable FetchPoolData(int paymentPoolId)
        {
            // Stored before anything else, because the PaymentPool property and the later steps
            // read this field.
            _paymentPoolId = paymentPoolId;
            FilterArguments args = CreateFilterArgs(paymentPoolId);
            DataTable poolData = this.FetchProductData(args);
            // First pass adds every pool cost except sales-percent-weighted ones, using GrossSales
            // as FetchProductData left it.
            AddPoolCosts(poolData, false);
            // Sundry quantities are calculated with the same filter arguments, so they cover the
            // same packruns as the pool data.
            AddSundryCosts(poolData, args);
            // Overwrites rates and gross sales on rows matched by supplier payment lines; cost
            // columns from the first pass keep the earlier GrossSales.
            AddAdjustedReturns(poolData);
            // Second pass keeps only sales-percent-weighted costs; the switch in AddPoolCosts
            // skips that method, so this pass only adds their columns with a default of zero.
            AddPoolCosts(poolData, true);
            return poolData;
        }

        private FilterArguments CreateFilterArgs(int paymentPoolId)
        {
            // Runs the level and date checks first, so a pool that is not at packrun level throws
            // even when manual assignment is on.
            FilterArguments filterArgs = CreateFilterArgsInstance(paymentPoolId);

            if (Registry.AppReg(_sysArgs).EnableManualPoolAssignment)
            {
                // With manual pool assignment, the date and attribute filters are dropped and rows
                // are selected only by their assigned PaymentPoolId.
                filterArgs.Clear();
                filterArgs.AddParameter("PaymentPoolId", paymentPoolId);
            }
            return filterArgs;
        }

        public FilterArguments CreateFilterArgsInstance(int paymentPoolId)
        {
            // Must come first: it sets _paymentPoolId and _uniqueId, and its use of the
            // PaymentPool property opens the pool record.
            this.InitSqlVariables(paymentPoolId);
            FilterArguments filterArgs = new FilterArguments();
            PaymentPool paymentPool = new PaymentPool(_sysArgs);

            // On a failed open, the method returns early with a single parameter and skips the
            // level check and the attribute filters.
            if (paymentPool.OpenRecord(paymentPoolId).Result != IMethodResult.MethodResultStatus.Successful)
            {
                // Send filter argument of something which gets 0 results
                filterArgs.AddParameter("PaymentPoolId", -9);

                return filterArgs;
            }


            // Packrun dates are limited to the payment run's start and end dates; any other level,
            // or the registry flag being off, throws below.
            if (paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.Packrun && Registry.AppReg(_sysArgs).GatherPackrunsByPaymentRunDate)
            {
                filterArgs.SetDateRange("", "PackrunDate", paymentPool.PaymentRun.StartDate, paymentPool.PaymentRun.EndDate);
            }
            else
            {
                throw new ApplicationException("Pool must be at packrun payment level and must be configured to gather by date.");
            }

            // Each attribute adds a filter only if the pool has IDs for it, so an attribute with
            // no IDs leaves that field unrestricted.
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolVariety(_sysArgs));
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolGrowingRegion(_sysArgs));
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolSupplier(_sysArgs));
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolGrade(_sysArgs));
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolBrand(_sysArgs));
            AddFilterArg(filterArgs, paymentPoolId, new PaymentPoolCustomer(_sysArgs));

            return filterArgs;
        }

        /// <summary>
        /// Internal instance for the current pool
        /// </summary>
        public PaymentPool PaymentPool
        {
            // Reopens the record whenever the cached ID differs from _paymentPoolId; an id of -1
            // gives a blank new record. A failed open clears the cache before throwing, so the
            // next access tries again.
            get
            {
                if (_paymentPool == null)
                {
                    _paymentPool = new PaymentPool(_sysArgs);
                    _paymentPool.AddNew();
                }

                if ((int)_paymentPool.ID != _paymentPoolId)
                {
                    if (_paymentPoolId == -1)
                    {
                        _paymentPool.AddNew();
                    }
                    else
                    {
                        IMethodResult result = _paymentPool.OpenRecord(_paymentPoolId);

                        if (result.Result != IMethodResult.MethodResultStatus.Successful)
                        {
                            string className = _paymentPool.ClassNameAsWords;
                            // The class name is read before the reference is cleared because the
                            // exception message needs it.
                            _paymentPool = null;
                            throw new ApplicationException("Unable to open " + className + " record. " + result.ErrorMessage);
                        }
                    }
                }

                return _paymentPool;
            }
        }


        /// <summary>
        /// Field list for the pool
        /// </summary>
        public List<string> PivotFields
        {
            // The list follows the enabled pivot options in SortOrder, and is computed only once
            // per factory instance.
            get
            {
                if (_fieldList == null)
                {
                    _fieldList = new List<string>();
                    foreach (PaymentPoolToPaymentPoolPivotOption option in this.PaymentPool.PaymentPoolToPaymentPoolPivotOptions
                        .Where(p => p.Enabled)
                        .OrderBy(x => x.SortOrder))
                    {
                        _fieldList.Add(option.PaymentPoolPivotOption.GetPivotGridFieldName());
                    }
                }

                return _fieldList;
            }
        }

        private DataTable FetchProductData(FilterArguments filterArgs)
        {
            // Each parameter is qualified with the view name, so the generated WHERE clause refers
            // to the view's columns.
            foreach (IFilterParameter filterParameter in filterArgs.FilterParameters)
            {
                filterParameter.TableName = "[vw_PaymentPoolPackrunSummary]";
            }

            string whereClause = Data.CreateWhereFromArrayList(filterArgs);

            // _uniqueId is placed first in the select list; the result needs a UniqueId column for
            // the primary key and for sundry matching.
            string sql = "SELECT " + _uniqueId + ", " +
            #region 

                "   PackrunId, " +
                "   PlantingId, " +
                "   PackrunPaymentTypeId, " +
                "   PalletTypeId, " +
                "   VarietyId, " +
                "   GrowingRegionId, " +
                "   SupplierId, " +
                "   SupplierModuleId, " +
                "   GradeId, " +
                "   HandlingUnitId, " +
                "   ProductGroupId, " +
                "   ProductId, " +
                "   ProductSizeId, " +
                "   FruitPerPack, " +
                "   VarietyDescription AS Variety, " +
                "   GrowingRegionDescription AS GrowingRegion, " +
                "   SupplierDescription AS Supplier, " +
                "   SupplierModuleDescription AS SupplierModule, " +
                "   PlantingCode AS Planting, " +
                "   SubVarietyDescription AS SubVariety, " +
                "   GradeDescription AS Grade, " +
                "   HandlingUnitDescription AS HandlingUnit, " +
                "   PackrunCode AS Packrun, " +
                "   PackrunPaymentTypeDescription AS PaymentType, " +
                "   PalletTypeDescription AS PalletType, " +
                "   Level, " +
                $"   {_productSizeFieldDesc} AS ProductSize, " +
                "   ProductGroupDescription AS ProductGroup, " +
                "   Units AS Quantity, " +
                "   CalculatedUnits AS CalculatedUnits, " +
                "   ROUND(Weight,2) AS Weight, " +
                "   UnitRate, " +
                "   UnitRate AS UnitRateOrg, " +
                "   WeightRate, " +
                "   Total AS GrossSales, " +
                "   Total AS GrossSalesAdj, " +
                "   PackingChargeApplicable, " +
                "   PaymentMethodId " +

            #endregion
                "FROM " +
                "   vw_PaymentPoolPackrunSummary " +
                "";

            using (DbCommand sqlCmd = Data.CreateCommand(Db, null, filterArgs, sql, whereClause, "", ""))
            {
                // Timeout in seconds for this query.
                sqlCmd.CommandTimeout = 300;
                DataTable packrunPaymentData = Data.ExecuteDataTable(_sysArgs, null, sqlCmd);

                try
                {
                    // Setting the key fails if UniqueId values repeat or the column is absent; the
                    // exception is swallowed and the table is left without a primary key.
                    packrunPaymentData.PrimaryKey = new DataColumn[] { packrunPaymentData.Columns["UniqueId"] };
                }
                catch
                {
                }

                // Sort out the associated rates CalculatedUnits and GrossSales
                foreach (IGrouping<string, DataRow> grp in packrunPaymentData.AsEnumerable().GroupBy(dr => Util.GroupData(dr, this.PivotFields.ToArray())))
                {
                    // Rows in one pivot group all take the first row's rates. Example: rates 2.50
                    // and 2.60 with quantities 10 and 4 both become 2.50, giving gross sales 25.00
                    // and 10.00.
                    decimal uniformRate = grp.First().NzDec("UnitRate");
                    decimal uniformRateOrg = grp.First().NzDec("UnitRateOrg");

                    foreach (DataRow dr in grp)
                    {
                        dr["UnitRate"] = uniformRate;
                        dr["UnitRateOrg"] = uniformRateOrg;
                        dr["GrossSalesAdj"] = uniformRate * dr.NzDec("Quantity");
                        // GrossSales and GrossSalesAdj start equal, both recalculated from the
                        // uniform rate rather than the view's Total.
                        dr["GrossSales"] = dr.NzDec("GrossSalesAdj");

                        // For pay-by-tipped packruns, only the Tipped-level row keeps its
                        // quantities and sales; every other level for that packrun is zeroed.
                        if (dr.NzInt("PackrunPaymentTypeId") == (int)PackrunPaymentType.PackrunPaymentTypeIndex.PaybyTipped &&
                            dr.NzStr("Level") != "Tipped")
                        {
                            dr["CalculatedUnits"] = 0;
                            dr["Quantity"] = 0;
                            dr["GrossSales"] = 0;
                            dr["GrossSalesAdj"] = 0;
                        }
                    }
                }

                return packrunPaymentData;
            }
        }


        private void AddPoolCosts(DataTable poolData, bool percentageOfSales)
        {
            // One view is reused for every cost; its RowFilter is replaced on each loop pass.
            DataView dv = new DataView(poolData);

            //  Get Costs which are applied to the pool
            List<PoolCost> costs = this.PaymentPool.PaymentPoolCosts
                .Select(cost => new PoolCost(cost.CostType, cost.Rate, 0, cost.SupplierId, cost.ProductId)).ToList();

            //  Add in costs which are applied on Handling Units
            costs.AddRange(this.PaymentPool.PaymentPoolHandlingUnitCosts
                .Select(cost => new PoolCost(cost.CostType, cost.Rate, cost.HandlingUnitId, 0, 0)));

            // Sales percentage should be applied last
            if (percentageOfSales)
            {
                // The ordering relies on FetchPoolData calling this method twice, with false first
                // and true last.
                costs = costs.Where(x => x.CostType.ChargeMethodId == (int)ChargeMethod.ChargeMethodIndex.SalesPercentWeighted).ToList();
            }
            else
            {
                costs = costs.Where(x => x.CostType.ChargeMethodId != (int)ChargeMethod.ChargeMethodIndex.SalesPercentWeighted).ToList();
            }

            // Generate columns for each cost type on this pool
            foreach (PoolCost cost in costs)
            {
                string filter = "";
                // Columns are keyed by cost type, so two costs of the same type share a column,
                // and a later cost overwrites matching rows.
                string costColName = $"{cost.CostType.ID}_Cost";
                string costColAdjName = $"{cost.CostType.ID}_CostAdj";

                // Columns are added once with a default of 0, so rows outside a cost's filter show
                // zero.
                if (!poolData.Columns.Contains(costColName))
                {
                    poolData.Columns.Add(new DataColumn(costColName, typeof(decimal)) { DefaultValue = 0 });
                    poolData.Columns.Add(new DataColumn(costColAdjName, typeof(decimal)) { DefaultValue = 0 });
                }

                // Apply costs to pool data
                if (cost.HandlingUnitId > 0)
                {
                    // Each non-zero scope id adds a clause, and the clauses are joined with And.
                    // Example: SupplierId 7 and ProductId 40 give "SupplierId = 7 And ProductId =
                    // 40"; all zero leaves an empty filter that matches every row.
                    filter = $"HandlingUnitId = {cost.HandlingUnitId}";
                }
                
                if (cost.SupplierId > 0)
                {
                    if (filter.Length > 0)
                    {
                        filter += " And ";
                    }
                    filter += $"SupplierId = {cost.SupplierId}";
                }

                if (cost.ProductId > 0)
                {
                    if (filter.Length > 0)
                    {
                        filter += " And ";
                    }

                    filter += $"ProductId = {cost.ProductId}";
                }

                dv.RowFilter = filter;

                // Split the charge per supplier
                Dictionary<int, decimal> chargePerSupplier = new Dictionary<int, decimal>();

                // Per-weight-handler rates are spread over each supplier's own filtered weight.
                // Example: rate 300 and a supplier weight of 150 kg give 2 per kg.
                if (cost.CostType.ChargeMethodId == (int)ChargeMethod.ChargeMethodIndex.PerWeightHandler && dv.Count > 0)
                {
                    foreach (IGrouping<object, DataRow> rows in dv.ToTable()
                        .AsEnumerable().GroupBy(row => row["SupplierId"]))
                    {
                        // The same row filter is applied again to the copied rows before Weight is
                        // summed.
                        chargePerSupplier.Add((int)rows.Key, cost.Rate / (decimal)rows.CopyToDataTable().Compute("SUM(Weight)", filter));
                    }
                }

                foreach (DataRowView rowView in dv)
                {
                    // Packing charges apply only to rows flagged PackingChargeApplicable; other
                    // cost types apply to every filtered row.
                    if (!cost.CostType.IsPackingCharge || rowView.Nz("PackingChargeApplicable", false))
                    {
                        switch ((ChargeMethod.ChargeMethodIndex)cost.CostType.ChargeMethodId)
                        {
                            case ChargeMethod.ChargeMethodIndex.UnitsAndTypesDummy:
                            case ChargeMethod.ChargeMethodIndex.Total:
                            case ChargeMethod.ChargeMethodIndex.SalesPercentWeighted:
                                // These methods leave both columns untouched; continue moves on to
                                // the next row, not the next cost.
                                continue;

                            case ChargeMethod.ChargeMethodIndex.PercentageOfFob:
                                // Example: GrossSales 1000 at rate 2.5 gives 25.
                                rowView[costColName] = (rowView.NzDec("GrossSales") * cost.Rate / 100);
                                break;

                            case ChargeMethod.ChargeMethodIndex.PerKilo:
                            case ChargeMethod.ChargeMethodIndex.PackPerKilo:
                                // Weight times rate, e.g. 480 kg at 0.15 gives 72.
                                rowView[costColName] = (rowView.NzDec("Weight") * cost.Rate);
                                break;

                            case ChargeMethod.ChargeMethodIndex.PerCarton:
                            case ChargeMethod.ChargeMethodIndex.BinPerCarton:
                                // Quantity is the carton count selected as Units.
                                rowView[costColName] = (rowView.NzDec("Quantity") * cost.Rate);
                                break;

                            case ChargeMethod.ChargeMethodIndex.FruitPerPackBaseCost:
                            case ChargeMethod.ChargeMethodIndex.FruitPerPackEntirePool:
                                // FruitPieces is read through NzDec, and the result is multiplied
                                // by the rate.
                                rowView[costColName] = (rowView.NzDec("FruitPieces") * cost.Rate);
                            {
                                break;
                            }

                            case ChargeMethod.ChargeMethodIndex.PerWeightHandler:
                            {
                                // The per-kg share for the row's supplier, from the dictionary
                                // built above, is multiplied by the row's weight; e.g. 2 per kg on
                                // 100 kg gives 200.
                                rowView[costColName] = (chargePerSupplier[(int)rowView["SupplierId"]] * rowView.NzDec("Weight"));
                                break;
                            }
                            default:
                                // Unlisted charge methods leave the row unchanged.
                                continue;
                        }

                        // The Adj column starts as a copy of the calculated cost.
                        rowView[costColAdjName] = rowView[costColName];
                    }
                }
            }
        }

        /// <summary>
        /// One cost's type, rate and scope; a scope id of 0 means that dimension is not restricted.
        /// nonPooled is optional and defaults to false.
        /// </summary>
        private class PoolCost
        {
            public decimal Rate { get; set; }
            public CostType CostType { get; set; }
            public int HandlingUnitId { get; set; }
            public int SupplierId { get; set; }
            public int ProductId { get; set; }
            public bool NonPooledCost { get; set; }

            public PoolCost(CostType costTypeValue, decimal rateValue, int handlingUnit, int supplier, int product, bool nonPooled = false)
            {
                CostType = costTypeValue;
                Rate = rateValue;
                HandlingUnitId = handlingUnit;
                SupplierId = supplier;
                ProductId = product;
                NonPooledCost = nonPooled;
            }
        }

        private void AddAdjustedReturns(DataTable poolData)
        {
            PaymentPoolSupplierPaymentLine.FilterArguments filterArgs = new PaymentPoolSupplierPaymentLine.FilterArguments();
            // Only the payment lines for the current pool are read.
            filterArgs.set_PaymentPoolId("=", _paymentPoolId);

            string sql = @"
            SELECT
                PackrunId,
                PaymentPoolSupplierPaymentLine.ProductId,
                PlantingId,
                PackrunPaymentTypeId,
                PalletTypeId,
                Level,
                PaymentPoolSupplierPaymentLine.Rate,
                ProductGroup.PaymentMethodId
            FROM
                PaymentPoolSupplierPaymentLine
            INNER JOIN Product ON Product.ProductId = PaymentPoolSupplierPaymentLine.ProductId
            INNER JOIN ProductGroup ON Product.ProductGroupId = ProductGroup.ProductGroupId";

            string whereClause = Data.CreateWhereFromArrayList(filterArgs);

            DataView dv = new DataView(poolData);
            // Pool rows must match a payment line on all six keys. Level is quoted as text and the
            // other keys are inserted unquoted.
            string rowFilter = "PackrunId = {0} And ProductId = {1} And PlantingId = {2} And PackrunPaymentTypeId = {3} And PalletTypeId = {4} And Level = '{5}'";

            using (DbCommand sqlCmd = Data.CreateCommand(Db, null, filterArgs, sql, whereClause, "", ""))
            {
                sqlCmd.CommandTimeout = 300;

                DataTable adjustedPayments = Data.ExecuteDataTable(_sysArgs, null, sqlCmd);
                foreach (DataRow row in adjustedPayments.Rows)
                {
                    // The view is filtered again for each payment line, so rows matched by several
                    // lines end with the last line's values.
                    dv.RowFilter = string.Format(rowFilter, row.NzInt("PackrunId"), row.NzStr("ProductId"), row.NzStr("PlantingId"),
                        row.NzStr("PackrunPaymentTypeId"), row.NzStr("PalletTypeId"), row.NzStr("Level"));


                    foreach (DataRowView dr in dv)
                    {
                        // The payment method comes from the payment line's product group, not from
                        // the pool row.
                        int paymentMethodId = row.NzInt("PaymentMethodId");

                        // Weight-based methods price by weight. Example: rate 1.20 on 500 kg sets
                        // WeightRate 1.20, UnitRate 0 and both sales columns to 600.
                        if (paymentMethodId == (int)PaymentMethod.PaymentMethodIndex.QuantityWeight || paymentMethodId == (int)PaymentMethod.PaymentMethodIndex.Kg)
                        {
                            dr["WeightRate"] = row.NzDec("Rate");
                            dr["UnitRate"] = 0;
                            dr["GrossSales"] = row.NzDec("Rate") * (decimal)dr["Weight"];
                            dr["GrossSalesAdj"] = row.NzDec("Rate") * (decimal)dr["Weight"];
                        }
                        else
                        {
                            // Carton Quantity Rate
                            dr["UnitRate"] = row.NzDec("Rate");
                            // Carton pricing clears WeightRate and prices by Quantity instead.
                            dr["WeightRate"] = 0;
                            dr["GrossSales"] = row.NzDec("Rate") * (decimal)dr["Quantity"];
                            dr["GrossSalesAdj"] = row.NzDec("Rate") * (decimal)dr["Quantity"];
                        }
                    }
                }
            }
        }

        private void AddSundryCosts(DataTable poolData, FilterArguments filterArgs)
        {
            // Only sundry types configured on the pool get columns; with none, the method returns
            // before adding any columns.
            List<int> sundryCostTypes = this.PaymentPool.PaymentPoolOperationalCosts.Select(x => x.SundryCostTypeId).Distinct().ToList();

            if (sundryCostTypes.Count == 0)
            {
                return;
            }
            OperationalCostCalculator opCalc = new OperationalCostCalculator(_sysArgs, null);
            // The returned table has a row per cost line with SundryCostTypeId, ChargeMethodId,
            // Cost and Quantity, which are read below.
            var sundries = opCalc.CalculateQuantitiesForPaymentPool(_paymentPoolId, filterArgs);

            // Generate Unique Id onto Sundry fields
            sundries.Columns.Add("UniqueId", typeof(string));

            foreach (DataRow row in sundries.Rows)
            {
                // The key is built as PackrunId_ProductId to match the packrun-level UniqueId;
                // CreateFilterArgsInstance only lets packrun-level pools through.
                row["UniqueId"] = $"{row["PackrunId"]}_{row["ProductId"]}";
            }


            // Generate columns for Sundry Costs
            foreach (int sundryCostTypeId in sundryCostTypes)
            {
                // Three decimal columns per sundry type, each defaulting to 0 for rows that
                // receive no charge.
                string sundryCost = $"{sundryCostTypeId}_SundryCost";
                string sundryCostAdj = $"{sundryCostTypeId}_SundryCostAdj";
                string sundryCostQty = $"{sundryCostTypeId}_SundryCostQty";

                if (!poolData.Columns.Contains(sundryCost))
                {
                    poolData.Columns.Add(new DataColumn(sundryCost, typeof(decimal)) { DefaultValue = 0 });
                    poolData.Columns.Add(new DataColumn(sundryCostAdj, typeof(decimal)) { DefaultValue = 0 });
                    poolData.Columns.Add(new DataColumn(sundryCostQty, typeof(decimal)) { DefaultValue = 0 });
                }
            }

            // Whole-pool weight, used only for charge method -1.
            decimal poolWeight = poolData.AsEnumerable().Sum(dr => dr.NzDec("Weight"));

            // Charge method IDs allowed on Tipped rows and on Packed rows respectively; rows at
            // any other level are not restricted by these lists.
            List<int> tippedCharges = new List<int>() { -1, 25, 26, 27, 28, 29 };
            List<int> packedCharges = new List<int>() { -1, 30, 31, 12, 2 };

            foreach (var grp in sundries.AsEnumerable().GroupBy(g => g.NzInt("SundryCostTypeId")))
            {
                string sundryCost = $"{grp.Key}_SundryCost";
                string sundryCostAdj = $"{grp.Key}_SundryCostAdj";
                string sundryCostQty = $"{grp.Key}_SundryCostQty";
                // The charge method and the tons flag are taken from the group's first sundry row.
                int chargeMethodId = grp.ElementAtOrDefault(0).NzInt("ChargeMethodId");

                // Pool rows are grouped by UniqueId and Level, so tipped and packed rows of one
                // packrun and product are charged separately.
                foreach (var rows in poolData.AsEnumerable().GroupBy(dr => new
                {
                    UniqueId = dr.NzStr("UniqueId"),
                    Level = dr.NzStr("Level")
                }))
                {
                    if (rows.Key.Level == "Tipped" && !tippedCharges.Contains(chargeMethodId))
                    {
                        continue;
                    }

                    if (rows.Key.Level == "Packed" && !packedCharges.Contains(chargeMethodId))
                    {
                        continue;
                    }
                    var uniqueId = rows.Key.UniqueId;

                    // Pool rows with no sundry line for their UniqueId get no charge for this
                    // type.
                    if (!grp.ToList().Any(g => (g.NzStr("UniqueId") ?? "") == (uniqueId ?? "")))
                    {
                        continue;
                    }

                    decimal sundryCharge = grp.Where(x => x.NzStr("UniqueId") == (uniqueId ?? "")).Sum(x => x.NzDec("Cost"));

                    if (grp.First().Nz("ConvertToTons", false))
                    {
                        // Sundry cost is converted from a per-kg to a per-ton figure by dividing
                        // by 1000.
                        sundryCharge = sundryCharge / 1000;
                    }

                    // Weight of this UniqueId and Level group, used to split the charge among its
                    // rows.
                    decimal packrunWeight = rows.Sum(x => x.NzDec("Weight"));

                    foreach (DataRow dr in rows)
                    {
                        decimal weight = dr.NzDec("Weight");

                        // Shares the unconverted cost by the row's share of the whole pool weight.
                        // Example: cost 500, row 200 kg, pool 10000 kg gives 10.
                        if (chargeMethodId == -1) // Process on charge method 'None'
                        {
                            dr[sundryCost] = grp.Where(x => (x.NzStr("UniqueId") ?? "") == (uniqueId ?? "")).Sum(x => x.NzDec("Cost"))
                                * (weight / poolWeight);
                            dr[sundryCostQty] = grp.Where(x => (x.NzStr("UniqueId") ?? "") == (uniqueId ?? "")).Sum(x => x.NzDec("Quantity"))
                                * (weight / poolWeight);
                        }
                        else
                        {
                            // Splits the charge within the group by weight. Example: charge 90
                            // over rows of 100 and 200 kg gives 30 and 60.
                            dr[sundryCost] = sundryCharge * (weight / packrunWeight);
                            dr[sundryCostQty] = grp.Where(x => (x.NzStr("UniqueId") ?? "") == (uniqueId ?? "")).Sum(x => x.NzDec("Quantity")) * (weight / packrunWeight);
                        }

                        // The Adj column starts equal to the calculated sundry cost.
                        dr[sundryCostAdj] = dr[sundryCost];
                    }
                }
            }
        }

        /// <summary>
        /// Fetch cost records which relate to this pool
        /// </summary>
        public DataTable FetchCostsForPaymentPool()
        {
            // Uses the pool id stored by the last FetchPoolData or CreateFilterArgsInstance call.
            FilterArguments filterArgs = new FilterArguments();
            filterArgs.AddParameter("PaymentPoolId", _paymentPoolId);


            string whereClause = Data.CreateWhereFromArrayList(filterArgs);

            // Cost mode 2 maps to NonPooledCost and mode 3 to IsAcrossEntirePool. The
            // handling-unit half supplies zeros for pool-only columns, and UNION ALL keeps
            // duplicate rows.
            string sql =
            "   SELECT " +
            "   CostType.CostTypeId, " +
            "   CASE WHEN PaymentPoolCostModeID = 2 THEN 1 ELSE 0 END AS NonPooledCost, " +
            "   CASE WHEN PaymentPoolCostModeId = 3 THEN 1 ELSE 0 END AS IsAcrossEntirePool, " +
            "   PaymentPoolCost.SupplierId, " +
            "   PaymentPoolCost.ProductId, " +
            "   0 AS HandlingUnitId, " +
            "   CostType.IsPackingCharge " +
            "FROM " +
            "   PaymentPoolCost " +
            "   INNER JOIN CostType ON PaymentPoolCost.CostTypeId = CostType.CostTypeId" +
            whereClause +
            "   UNION ALL " +
            "SELECT " +
            "   CostType.CostTypeId, " +
            "   PaymentPoolHandlingUnitCost.NonPooledCost, " +
            "   0, " +
            "   0, " +
            "   0, " +
            "   PaymentPoolHandlingUnitCost.HandlingUnitId, " +
            "   CostType.IsPackingCharge " +
            "FROM " +
            "   PaymentPoolHandlingUnitCost " +
            "   INNER JOIN CostType ON PaymentPoolHandlingUnitCost.CostTypeId = CostType.CostTypeId" +
            "";

            using (DbCommand sqlCmd = Data.CreateCommand(Db, null, filterArgs, sql, whereClause, "", ""))
            {
                return Data.ExecuteDataTable(_sysArgs, null, sqlCmd);
            }
        }

        private void AddFilterArg(FilterArguments filterArgs, int paymentPoolId, IPaymentPoolAttribute attribute)
        {
            // Each attribute type returns the IDs stored against the pool for its own field.
            List<object> attributeIds = attribute.GetAttributeIds(paymentPoolId);

            if (attributeIds.Count > 0)
            {
                // The list of IDs is added as one Int32 parameter on the attribute's field.
                filterArgs.AddParameter("", attribute.AttributeIdFieldName, DbType.Int32, attributeIds, "=");
            }
        }

        private void InitSqlVariables(int paymentPoolId)
        {
            // Skipping keeps the pool id, size fields and UniqueId expression from an earlier
            // call.
            if (_skipInitialisation)
            {
                return;
            }

            // Set before the PaymentPool property is read below, so the property opens this pool.
            _paymentPoolId = paymentPoolId;

            if (Registry.AppReg(_sysArgs).UseFruitPerPackForPaymentSize)
            {
                _productSizeFieldDesc = "FruitPerPack";
                _productSizeField = "FruitPerPack";
            }

            // The UniqueId prefix follows the payment level. Example: at packrun level, PackrunId
            // 881 with ProductId 42 gives "881_42"; unlisted levels use SupplierId.
            switch (this.PaymentPool.PaymentLevelId)
            {
                case (int)PaymentLevel.PaymentLevelIndex.Supplier:
                    _uniqueId = "CAST(SupplierModuleId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId";
                    break;
                case (int)PaymentLevel.PaymentLevelIndex.Packrun:
                    _uniqueId = "CAST(PackrunId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId";
                    break;
                default:
                    _uniqueId = "CAST(SupplierId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId";
                    break;
            }
        }

        /// <summary>
        /// Apply product filtering
        /// </summary>
        /// <param name="args"></param>
        /// <param name="dataSource"></param>
        private void ApplyPoolProductFiltering(FilterArguments args, ref DataTable dataSource)
        {
            // Builds a DataView filter with one "(Field IN (values))" clause per parameter, joined
            // by AND; with no parameters the filter stays empty and keeps every row.
            string filterInstruction = "";

            List<string> instructions = new List<string>();
            foreach (FilterParameter fp in args.FilterParameters)
            {
                // Each parameter's value is cast to a list of objects, which are joined with
                // commas inside the IN clause.
                List<object> values = (List<object>)fp.FieldValue;
                instructions.Add($"({fp.FieldName} IN ({string.Join(",", values)}))");
            }

            if (instructions.Count > 0)
            {
                filterInstruction = string.Join(" AND ", instructions);
            }

            DataView dv = new DataView(dataSource);

            dv.RowFilter = filterInstruction;

            // The caller's reference is replaced with a filtered copy; the original table is not
            // altered.
            dataSource = dv.ToTable();
        }

        #region Static methods

        /// <summary>
        /// Returns the highest PaymentMethodID among the product groups joined to the given
        /// product.
        /// </summary>
        public static PaymentMethod.PaymentMethodIndex FetchProductPaymentMethod(ISystemArguments sysArgs, DbTransaction dbTrans, int productId)
        {
            string sql = @"
            SELECT
                MAX(ProductGroup.PaymentMethodID) AS PaymentMethodId
            FROM
                Product
                INNER JOIN ProductGroup ON Product.ProductGroupID = ProductGroup.ProductGroupID
        ";

            Product.FilterArguments args = new Product.FilterArguments();
            args.set_Id("=", productId);
            string whereClause = Data.CreateWhereFromArrayList(args);

            using (DbCommand sqlCmd = Data.CreateCommand(sysArgs, dbTrans, args, sql, whereClause, String.Empty, String.Empty))
            {
                // QuantityWeight is passed as the value to use when the query yields nothing.
                return (PaymentMethod.PaymentMethodIndex)Data.ExecuteScalar<int>(sysArgs, dbTrans, sqlCmd, (int)PaymentMethod.PaymentMethodIndex.QuantityWeight);
            }

        }

        #endregion
    }
}
