/*
 * Turns a payment pool's per-row sales and cost data (a DataTable) into payment invoices, invoice
 * payment lines and invoice cost lines, all inside one database transaction, and then marks the
 * pool as processed. ProcessPayment first validates internal sales. It can then spread gross sales
 * and pooled costs evenly per TCE across variety, grade and size groups. Next it groups rows by
 * the pool's payment level (supplier, supplier module or packrun) and builds or rebuilds one
 * invoice per group. For each row, SavePayments writes a payment line, and SaveCost writes cost
 * lines that FindPoolCost links back to the pool's own cost records. The opened _paymentPool and
 * the lists lazily cached from it are shared state, so one of the public methods must open the
 * pool before those properties are read.
 */
using Torvovia.Interfaces;
using Torvovia.Core;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.Common;
using System;

using DorleZa.RegistryWrappers;
using Dapper;
using DorleZa.DapperObjects;

namespace DorleZa.BusinessObjects
{
    public class PaymentPoolHelper
    {
        /// <summary>
        /// Describes one cost column set in the data table, either a pool cost type or a sundry
        /// cost type. It names the columns holding its raw amount, adjusted amount and quantity.
        /// SaveCost uses AdjustedColumnName as the line total, and PoolSalesPerTCE averages that
        /// column unless NonPooledCost is set.
        /// </summary>
        public class CustomCost
        {
            public int Id { get; set; }
            public string Code { get; set; }
            public string Description { get; set; }
            public string PivotFieldName { get; set; }
            public bool AdjustsGrossSales { get; set; }
            public string ColumnName { get; set; }
            public string AdjustedColumnName { get; set; }
            public string QuantityColumnName { get; set; }
            public bool IsSundryCost { get; set; }
            public bool NonPooledCost { get; set; }
            public bool IsWeightBased { get; set; }
            public bool ConvertToTons { get; set; }
            public decimal Rate { get; set; }
            public bool GstApplicable { get; set; }

            /// <summary>
            /// Column names come from the cost type ID: ID 7 gives "7_Cost", "7_CostAdj",
            /// "7_SundryCostQty" and pivot field "fld7_Cost". The sundry flag is passed as false,
            /// so SaveCost stores the ID as a CostTypeId.
            /// </summary>
            public CustomCost(CostType cost, bool isNonPooled)
                : this(((int)cost.ID), cost.CostTypeCode, cost.CostTypeDescription, cost.AdjustsGrossSales, false)
            {
                this.ColumnName = string.Format("{0}_Cost", this.Id);
                this.AdjustedColumnName = string.Format("{0}_CostAdj", this.Id);
                this.QuantityColumnName = string.Format("{0}_SundryCostQty", this.Id);
                this.PivotFieldName = "fld" + this.ColumnName;
                this.NonPooledCost = isNonPooled;
            }

            /// <summary>
            /// For sundry ID 7 the names are "7_SundryCost", "7_SundryCostAdj", "7_SundryCostQty"
            /// and "fld7_SundryCost". AdjustsGrossSales is always false here. Rate, GstApplicable
            /// and the weight and ton flags are only read by SaveCost, and for the rate, quantity
            /// and ton flags only when paying by packrun.
            /// </summary>
            public CustomCost(SundryCostType cost, decimal rate, bool gstApplicable)
                : this(((int)cost.ID), cost.SundryCostTypeCode, cost.SundryCostTypeDescription, false, true)
            {
                this.ColumnName = string.Format("{0}_SundryCost", this.Id);
                this.AdjustedColumnName = string.Format("{0}_SundryCostAdj", this.Id);
                this.QuantityColumnName = string.Format("{0}_SundryCostQty", this.Id);
                this.PivotFieldName = "fld" + this.ColumnName;
                this.IsWeightBased = cost.ChargeMethod.IsWeightBased;
                this.ConvertToTons = cost.ConvertToTons;
                this.Rate = rate;
                this.GstApplicable = gstApplicable;
            }

            /// <summary>
            /// Sets only identity and flags; the column name properties stay null unless a chaining
            /// constructor fills them.
            /// </summary>
            public CustomCost(int idValue, string codeValue, string descriptionValue, bool adjustGross, bool isSundry)
            {
                this.Id = idValue;
                this.Code = codeValue;
                this.Description = descriptionValue;
                this.AdjustsGrossSales = adjustGross;
                this.IsSundryCost = isSundry;
            }
        }

        ISystemArguments _sysArgs;
        int _paymentPoolId;
        /// <summary>
        /// Null until ProcessPayment or ContainsNegativeInvoice opens it, and replaced on each of
        /// those calls; the lazy cost lists and PaymentLevelFieldName read through it.
        /// </summary>
        PaymentPool _paymentPool;
        List<PaymentPoolCost> _paymentPoolCosts;
        List<PaymentPoolSundryCostType> _paymentPoolSundryCosts;
        /// <summary>
        /// Product ID to payment method, filled by SavePayments so each product's method is fetched
        /// once per helper instance.
        /// </summary>
        Dictionary<int, PaymentMethod.PaymentMethodIndex> _productPaymentMethodId;
        bool? _payByPackrun;

        /// <summary>
        /// The first read assigns the registry value into the nullable field; later reads return
        /// that cached value without touching the registry again.
        /// </summary>
        private bool PayByPackrun { get { return (_payByPackrun ?? (_payByPackrun = Registry.AppReg(_sysArgs).PayByPackrun)).Value; } }

        private List<PaymentPoolCost> PaymentPoolCosts
        {
            get
            {
                if (this._paymentPoolCosts == null)
                {
                    // Groups the pool's costs by CostTypeId and keeps only the first of each
                    // group, so FindPoolCost sees at most one record per cost type; two pool costs
                    // of type 5 leave only the first.
                    this._paymentPoolCosts = (from x in (from g in this._paymentPool.PaymentPoolCosts.GroupBy(x => { return x.CostTypeId; }) select g.FirstOrDefault()) select x).ToList<PaymentPoolCost>();
                }

                return this._paymentPoolCosts;
            }
        }

        private List<PaymentPoolHandlingUnitCost> _paymentPoolHandlingUnitCosts;

        private List<PaymentPoolHandlingUnitCost> PaymentPoolHandlingUnitCosts
        {
            get
            {
                if (this._paymentPoolHandlingUnitCosts == null)
                {
                    // Cached on first read and never refreshed, even if _paymentPool is later
                    // replaced.
                    this._paymentPoolHandlingUnitCosts = this._paymentPool.PaymentPoolHandlingUnitCosts;
                }

                return this._paymentPoolHandlingUnitCosts;
            }
        }

        private List<PaymentPoolSundryCostType> PaymentPoolSundryCosts
        {
            get
            {
                if (this._paymentPoolSundryCosts == null)
                {
                    // Cached on first read, like the other lazy lists, for the helper's lifetime.
                    this._paymentPoolSundryCosts = this._paymentPool.PaymentPoolSundryCostTypes;
                }

                return this._paymentPoolSundryCosts;
            }
        }

        /// <summary>
        /// Maps the pool's payment level to the DataTable column used for grouping, and throws for
        /// any other level. ProcessPayment uses its own switch, which falls back to SupplierId
        /// instead.
        /// </summary>
        private string PaymentLevelFieldName
        {
            get
            {
                switch (this._paymentPool.PaymentLevelId)
                {
                    case (int)PaymentLevel.PaymentLevelIndex.Supplier: return "SupplierId";
                    case (int)PaymentLevel.PaymentLevelIndex.SupplierModule: return "SupplierModuleId";
                    case (int)PaymentLevel.PaymentLevelIndex.Packrun: return "PackrunId";
                    default: throw new InvalidOperationException("Invalid payment level.");
                }
            }
        }

        /// <summary>
        /// Only stores arguments; no database work happens until a public method is called.
        /// </summary>
        public PaymentPoolHelper(ISystemArguments sysArgs, int paymentPoolId)
        {
            this._sysArgs = sysArgs;
            this._paymentPoolId = paymentPoolId;
        }

        /// <summary>
        /// Returns the first failing step's result, or the result of saving the pool as processed.
        /// Everything inside the try is committed together or rolled back together.
        /// </summary>
        public IMethodResult ProcessPayment(DataTable data, List<CustomCost> costFields)
        {
            DbTransaction dbTran;
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Successful);

            PaymentInvoice invoice;
            PaymentInvoiceLine supplierPayment;
            PaymentInvoiceCostLine supplierCost;
            PaymentPool pool;

            int count = 0;
            // Highest existing invoice ID, or 0 when there are none, read outside the transaction.
            // Under number format 2, new invoices are numbered from it plus the running count:
            // with a max of 120, the second new invoice becomes "0000122".
            int maxInvoiceNumber = new PaymentInvoice(this._sysArgs).ListAsPaymentInvoices().Select(inv => ((int)inv.ID)).DefaultIfEmpty(0).Max();

            // Check payment pooling Internal Sales
            result = this.ValidateInternalSales();
            // Any non-success ends the run before anything is written, including the Warning
            // returned for unpriced internal sales.
            if (result.Result != IMethodResult.MethodResultStatus.Successful)
            {
                result.ErrorMessage = "Error validating Internal Sales: " + result.ErrorMessage;
                return result;
            }

            // Do payment pooling additional calcs
            if (Registry.AppReg(this._sysArgs).PoolSalesByTCE)
            {
                // Rewrites the DataTable in place, so the invoice and cost totals below use the
                // TCE-averaged values.
                this.PoolSalesPerTCE(data, costFields);
            }

            // Paired with CacheDrop after the connection block.
            _sysArgs.ObjectEvents.CacheStart();
            using (var con = ((SystemArguments)this._sysArgs).Db.CreateConnection())
            {
                con.Open();
                dbTran = con.BeginTransaction();

                try
                {
                    // Rebinds _paymentPool to the transaction. A separate pool instance is kept
                    // just for setting the Processed flag at the end.
                    this._paymentPool = new PaymentPool(this._sysArgs, dbTran);
                    invoice = new PaymentInvoice(this._sysArgs, dbTran);
                    pool = new PaymentPool(this._sysArgs, dbTran);
                    supplierPayment = new PaymentInvoiceLine(this._sysArgs, dbTran);
                    supplierCost = new PaymentInvoiceCostLine(this._sysArgs, dbTran);

                    // Open payment pool record
                    result = this._paymentPool.OpenRecord(this._paymentPoolId);
                    if (result.Result != IMethodResult.MethodResultStatus.Successful)
                    {
                        result.ErrorMessage = "Error opening payment pool record: " + result.ErrorMessage;
                        // The empty exception only jumps to the catch, which rolls back. Because
                        // result is already non-successful, the catch keeps this message.
                        throw new Exception();
                    }

                    // Create data "hierarchy", i.e. Supplier, Packrun, Module
                    string paymentLevelField = "SupplierId";

                    // Supplier level, and any unlisted level, keeps the SupplierId default.
                    switch (this._paymentPool.PaymentLevelId)
                    {
                        case (int)PaymentLevel.PaymentLevelIndex.SupplierModule:
                            paymentLevelField = "SupplierModuleId";
                            break;

                        case (int)PaymentLevel.PaymentLevelIndex.Packrun:
                            paymentLevelField = "PackrunId";
                            break;
                    }

                    // Each group shares one value of the payment level column and produces at most
                    // one invoice.
                    foreach (var levelGroup in data.AsEnumerable().GroupBy(x => { return x.NzInt(paymentLevelField); }))
                    {
                        // determine if add or edit
                        var invArgs = new PaymentInvoice.FilterArguments();
                        // Looks for an existing invoice of this pool for the group's key, to
                        // decide between adding and rebuilding.
                        invArgs.set_PaymentPoolId("=", this._paymentPoolId);
                        switch (this._paymentPool.PaymentLevelId)
                        {
                            case (int)PaymentLevel.PaymentLevelIndex.Supplier: invArgs.set_SupplierId("=", levelGroup.Key); break;
                            case (int)PaymentLevel.PaymentLevelIndex.Packrun: invArgs.set_PackrunId("=", levelGroup.Key); break;
                            case (int)PaymentLevel.PaymentLevelIndex.SupplierModule: invArgs.set_SupplierModuleId("=", levelGroup.Key); break;
                        }

                        // A non-successful open is taken to mean that no invoice exists yet, so a
                        // new one is added. count tracks the new invoices for numbering.
                        result = invoice.OpenRecordByFilterArguments(invArgs);
                        if (result.Result != IMethodResult.MethodResultStatus.Successful)
                        {
                            count++;
                            invoice.AddNew();
                            invoice.PaymentPoolId = this._paymentPoolId;
                            // The supplier is taken from the group's first row.
                            invoice.SupplierId = levelGroup.First().NzInt("SupplierId");
                            // Module ID is the key at module level, the first row's module at
                            // packrun level, and -1 at supplier level.
                            invoice.SupplierModuleId = this._paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.SupplierModule ? levelGroup.Key : (this._paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.Packrun ? levelGroup.First().NzInt("SupplierModuleId") : -1);
                            invoice.PackrunId = this._paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.Packrun ? levelGroup.Key : -1;
                            invoice.InvoiceDate = DateTime.Now;
                            // Format 1 builds the number from the pool description plus the
                            // supplier, module or packrun code. Format 2 uses the sequential
                            // zero-padded number. Other values leave InvoiceNumber unset here.
                            switch (Registry.AppReg(this._sysArgs, dbTran).InvoiceNumberFormatId)
                            {
                                case 1:
                                    invoice.InvoiceNumber = string.Format("{0} {1}", invoice.PaymentPool.PaymentPoolDescription, invoice.Supplier.SupplierCode);

                                    switch (this._paymentPool.PaymentLevelId)
                                    {
                                        case (int)PaymentLevel.PaymentLevelIndex.SupplierModule:
                                            invoice.SupplierModuleId = levelGroup.Key;
                                            invoice.InvoiceNumber = string.Format("{0} {1}", invoice.PaymentPool.PaymentPoolDescription, invoice.SupplierModule.SupplierModuleCode);
                                            break;

                                        case (int)PaymentLevel.PaymentLevelIndex.Packrun:
                                            invoice.PackrunId = levelGroup.Key;
                                            invoice.SupplierModuleId = levelGroup.First().NzInt("SupplierModuleId");
                                            invoice.InvoiceNumber = string.Format("{0} {1}", invoice.PaymentPool.PaymentPoolDescription, invoice.Packrun.DescriptionField);
                                            break;
                                    }
                                    break;

                                case 2:
                                    invoice.InvoiceNumber = (maxInvoiceNumber + count).ToString("0000000");
                                    break;
                            }
                        }
                        else
                        {
                            // An existing invoice keeps its header but loses all child lines,
                            // which are then rebuilt from the current data.
                            invoice.EnforceDelete = true;
                            result = invoice.DeleteAllChildren(invoice.ID, false, true);
                            if (result.Result != IMethodResult.MethodResultStatus.Successful)
                            {
                                result.ErrorMessage = "Error deleting exising invoices: " + result.ErrorMessage;
                                throw new Exception();
                            }
                        }

                        // No invoice is saved for suppliers that are not grower-payment
                        // applicable. For a new invoice, the decrement undoes count++ so the next
                        // new invoice takes the skipped number.
                        if (!invoice.Supplier.GrowerPaymentApplicable)
                        {
                            count--;
                            continue;
                        }

                        // At packrun level, and only when the registry flag is set, the packrun
                        // start replaces DateTime.Now as the invoice date.
                        if (Registry.AppReg(this._sysArgs, dbTran).UsePackrunDateAsInvoiceDate && this._paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.Packrun)
                        {
                            invoice.InvoiceDate = invoice.Packrun.StartDateTime;
                        }

                        // Save invoice
                        result = invoice.SaveRecord();
                        if (result.Result != IMethodResult.MethodResultStatus.Successful)
                        {
                            result.ErrorMessage = "Error saving payment invoice: " + result.ErrorMessage;
                            throw new Exception();
                        }

                        // The saved invoice's ID becomes the parent of every line written for this
                        // group.
                        var invoiceId = ((int)invoice.ID);

                        // Each row yields one payment line, unless skipped, plus cost lines for
                        // each cost field that passes SaveCost's checks.
                        foreach (var dataRow in levelGroup)
                        {
                            // Save invoice payments
                            result = this.SavePayments(invoiceId, supplierPayment, dataRow);

                            if (result.Result != IMethodResult.MethodResultStatus.Successful)
                            {
                                result.ErrorMessage = "Error saving payment invoice lines: " + result.ErrorMessage;
                                throw new Exception();
                            }

                            // Save invoice costs
                            result = this.SaveCost(invoiceId, supplierCost, dataRow, costFields);

                            if (result.Result != IMethodResult.MethodResultStatus.Successful)
                            {
                                result.ErrorMessage = "Error saving payment invoice costs: " + result.ErrorMessage;
                                throw new Exception();
                            }
                        }
                    }

                    // The result of this open is not checked; only the save below decides success.
                    pool.OpenRecord(this._paymentPoolId);
                    pool.Processed = true;

                    result = pool.SaveRecord();
                    if (result.Result != IMethodResult.MethodResultStatus.Successful)
                    {
                        result.ErrorMessage = "Error updating payment pool record: " + result.ErrorMessage;
                        throw new Exception();
                    }

                    // Commits only after every group and the pool's Processed flag have been
                    // saved.
                    dbTran.Commit();
                }
                catch (Exception ex)
                {
                    // Undoes every invoice written so far. A result that already failed keeps its
                    // message; otherwise the exception is wrapped.
                    dbTran.Rollback();
                    if (result.Result == IMethodResult.MethodResultStatus.Successful)
                    {
                        result = new MethodResult(ex);
                    }
                }
            }
            _sysArgs.ObjectEvents.CacheDrop();
            return result;
        }

        /// <summary>
        /// Opens the pool without a transaction and throws if that fails. For each payment-level
        /// group, it compares summed GrossSalesAdj with the summed adjusted cost columns, each
        /// row's cost total truncated to 3 decimals. For example, gross 100 against costs 60.1234
        /// and 40 gives a deduction of 100.123, a net of -0.123, and so true. Empty data returns
        /// false.
        /// </summary>
        public bool ContainsNegativeInvoice(DataTable data, List<CustomCost> costFields)
        {
            // Open payment pool record
            this._paymentPool = new PaymentPool(this._sysArgs);
            this._paymentPool.OpenRecord(this._paymentPoolId).ThrowIfError();

            foreach (var levelGroup in data.AsEnumerable().GroupBy(dr => { return dr.NzInt(this.PaymentLevelFieldName); }))
            {
                decimal gross = 0, deduction = 0;

                foreach (var dataRow in levelGroup)
                {
                    gross += dataRow.NzDec("GrossSalesAdj");
                    deduction += this.TruncateDecimal(costFields.Sum(cost => dataRow.NzDec(cost.AdjustedColumnName)), 3);
                }

                if ((gross - deduction) < 0)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Cuts toward zero rather than rounding: 2.71828 at precision 3 becomes 2718.28, then
        /// 2718, then 2.718, and -1.2345 becomes -1.234.
        /// </summary>
        public decimal TruncateDecimal(decimal value, int precision)
        {
            decimal step = (decimal)Math.Pow(10, precision);
            return Math.Truncate(step * value) / step;
        }

        /// <summary>
        /// Highest invoice ID plus one, zero-padded to seven digits, so 41 gives "0000042".
        /// </summary>
        private string GetNextInvoiceNumber()
        {
            int nextInvoiceNumber = new PaymentInvoice(this._sysArgs).ListAsPaymentInvoices().Select(inv => ((int)inv.ID)).DefaultIfEmpty(0).Max() + 1;
            return nextInvoiceNumber.ToString("0000000");
        }

        /// <summary>
        /// Rows sharing variety, grade and product size form one pool. Within each pool, gross
        /// sales and every pooled cost are spread by TCE share; costs marked NonPooled keep their
        /// own row values.
        /// </summary>
        private void PoolSalesPerTCE(DataTable data, List<CustomCost> costFields)
        {
            var datagroups = data.AsEnumerable().GroupBy(g => { return new { VarietyId = g.NzInt("VarietyId"), GradeId = g.NzInt("GradeId"), ProductSizeId = g.NzInt("ProductSizeId") }; }).ToList();

            foreach (var datagroup in datagroups)
            {
                // Average gross sales
                this.AverageColumnValues(datagroup, "GrossSalesAdj");

                // Average costs where NonPooled is false
                foreach (var cost in costFields)
                {
                    if (!cost.NonPooledCost)
                    {
                        this.AverageColumnValues(datagroup, cost.AdjustedColumnName);
                    }
                }
            }
        }

        /// <summary>
        /// Replaces each row's value with its TCE share of the group total: amounts 100 and 50 over
        /// TCEs 10 and 20 give 5 per TCE, so 50 and 100. The group total is kept. A zero TCE total
        /// leaves the rows untouched.
        /// </summary>
        private void AverageColumnValues(IEnumerable<DataRow> dataRows, string columnName)
        {
            decimal amount = dataRows.Sum(x => x.NzDec(columnName));
            decimal tces = dataRows.Sum(x => x.NzDec("TCEs"));
            if (tces == 0)
            {
                return;
            }
            decimal avgValue = amount / tces;

            foreach (var dr in dataRows)
            {
                dr[columnName] = avgValue * dr.NzDec("TCEs");
            }
        }

        /// <summary>
        /// Writes one payment line for the row, or returns Successful without writing when the row
        /// is skipped. Failures come back as a result, not an exception.
        /// </summary>
        private IMethodResult SavePayments(int invoiceId, PaymentInvoiceLine supplierPayment, DataRow row)
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Successful);

            bool payByPackrun = Registry.AppReg(supplierPayment.SysArgs, supplierPayment.DbTransaction).PayByPackrun;
            // When paying by packrun at packrun level, payment type 1 skips rows whose Level is
            // "tipped" and type 2 skips rows whose Level is "packed", ignoring case.
            if (payByPackrun && this._paymentPool.PaymentLevelId == (int)PaymentLevel.PaymentLevelIndex.Packrun)
            {
                switch (row.NzInt("PackrunPaymentTypeId"))
                {
                    case 1 when row.NzStr("Level").ToLower() == "tipped": return result;
                    case 2 when row.NzStr("Level").ToLower() == "packed": return result;
                }
            }

            try
            {
                supplierPayment.AddNew();
                supplierPayment.PaymentInvoiceId = invoiceId;
                supplierPayment.ProductId = row.NzInt("ProductId");
                PaymentMethod.PaymentMethodIndex paymentMethod = PaymentMethod.PaymentMethodIndex.UnitPacking;

                if (this._productPaymentMethodId == null)
                {
                    this._productPaymentMethodId = new Dictionary<int, PaymentMethod.PaymentMethodIndex>();
                }

                // The first row for a product fetches its payment method within the transaction;
                // later rows reuse the cached value.
                if (!this._productPaymentMethodId.ContainsKey(supplierPayment.ProductId))
                {
                    paymentMethod = PaymentPoolPackrunDataFactory.FetchProductPaymentMethod(this._sysArgs, supplierPayment.DbTransaction, supplierPayment.ProductId);

                    this._productPaymentMethodId.Add(supplierPayment.ProductId, paymentMethod);
                }
                else
                {
                    paymentMethod = this._productPaymentMethodId[supplierPayment.ProductId];
                }

                supplierPayment.VarietyId = row.NzInt("VarietyId");
                supplierPayment.GradeId = row.NzInt("GradeId");
                supplierPayment.HandlingUnitId = row.NzInt("HandlingUnitId");
                supplierPayment.FruitPerPack = row.NzInt("FruitPerPack");
                supplierPayment.Total = row.NzDec("GrossSalesAdj");

                // When paying by packrun, the UnitPacking and PackrunPacking methods are paid on
                // Weight and WeightRate, and other methods on Quantity and UnitRate. Otherwise the
                // rate is derived, for example a total of 500 over quantity 200 gives 2.5; a zero
                // quantity makes the decimal division throw, which the catch turns into a failed
                // result.
                if (payByPackrun)
                {
                    if (paymentMethod == PaymentMethod.PaymentMethodIndex.UnitPacking || paymentMethod == PaymentMethod.PaymentMethodIndex.PackrunPacking)
                    {
                        supplierPayment.Quantity = row.NzDec("Weight");
                        supplierPayment.Rate = row.NzDec("WeightRate");
                    }
                    else
                    {
                        supplierPayment.Quantity = row.NzDec("Quantity");
                        supplierPayment.Rate = row.NzDec("UnitRate");
                    }
                }
                else
                {
                    supplierPayment.Quantity = row.NzDec("Quantity");
                    supplierPayment.Rate = supplierPayment.Total / supplierPayment.Quantity;
                }

                result = supplierPayment.SaveRecord();

                if (result.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new Exception();
                }
            }
            catch (Exception ex)
            {
                // Keeps SaveRecord's own failure result, and otherwise wraps the exception.
                if (result.Result == IMethodResult.MethodResultStatus.Successful)
                {
                    result = new MethodResult(ex);
                }
            }
            return result;
        }

        /// <summary>
        /// Fills one cost line per cost field from the row. Lines whose cost type adjusts gross
        /// sales are not saved. The first failure ends the loop and is returned as the result.
        /// </summary>
        private IMethodResult SaveCost(int invoiceId, PaymentInvoiceCostLine supplierCost, DataRow row, List<CustomCost> costFields)
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Successful);

            try
            {
                foreach (var cost in costFields)
                {
                    supplierCost.AddNew();
                    supplierCost.PaymentInvoiceId = invoiceId;
                    supplierCost.ProductId = row.NzInt("ProductId");
                    supplierCost.VarietyId = row.NzInt("VarietyId");
                    supplierCost.GradeId = row.NzInt("GradeId");
                    supplierCost.HandlingUnitId = row.NzInt("HandlingUnitId");
                    supplierCost.FruitPerPack = row.NzInt("FruitPerPack");

                    supplierCost.Total = row.NzDec(cost.AdjustedColumnName);

                    // Exactly one of the two type IDs is set; the other is -1.
                    if (cost.IsSundryCost)
                    {
                        supplierCost.CostTypeId = -1;
                        supplierCost.SundryCostTypeId = cost.Id;
                    }
                    else
                    {
                        supplierCost.CostTypeId = cost.Id;
                        supplierCost.SundryCostTypeId = -1;
                    }

                    // For gross-sales charging, the quantity is the gross sales amount, so the
                    // rate is a fraction: a total of 30 on gross 600 gives 0.05. A row with zero
                    // gross sales gets no line for this cost.
                    if (supplierCost.CostType.ChargeMethodId == (int)ChargeMethod.ChargeMethodIndex.GrossSales)
                    {
                        supplierCost.Quantity = row.NzDec("GrossSalesAdj");

                        if (supplierCost.Quantity == 0)
                        {
                            continue;
                        }

                        supplierCost.Rate = supplierCost.Total / supplierCost.Quantity;
                    }
                    else
                    {
                        // UnitQuantity is the default. Weight methods switch to Kgs, carton
                        // methods to FruitPieces, and coldstore methods to TCEs.
                        decimal quantity = row.NzDec("UnitQuantity");

                        switch (supplierCost.CostType.ChargeMethodId)
                        {
                            case (int)ChargeMethod.ChargeMethodIndex.GrossWeight:
                            case (int)ChargeMethod.ChargeMethodIndex.NetWeight:
                                quantity = row.NzDec("Kgs");
                                break;

                            case (int)ChargeMethod.ChargeMethodIndex.CartonsProduced:
                            case (int)ChargeMethod.ChargeMethodIndex.CartonsProducedAskConfigure:
                            case (int)ChargeMethod.ChargeMethodIndex.GrowerCartonsProduced:
                                quantity = row.NzDec("FruitPieces");
                                break;

                            case (int)ChargeMethod.ChargeMethodIndex.Coldstore:
                            case (int)ChargeMethod.ChargeMethodIndex.Coldstore82:
                                quantity = row.NzDec("TCEs");
                                break;
                        }

                        // A zero quantity divides by 1, so the rate equals the total.
                        supplierCost.Rate = supplierCost.Total / (quantity == 0 ? 1 : quantity);

                        if (cost.IsSundryCost)
                        {
                            // For sundry costs paid by packrun, a zero total or a zero quantity
                            // skips the line. The rate comes from the configured cost, and the
                            // quantity from the cost's own quantity column. Weight-based costs set
                            // to convert turn kilograms into tons, so 2500 becomes 2.5.
                            if (this.PayByPackrun)
                            {
                                if (supplierCost.Total == 0)
                                {
                                    continue;
                                }

                                supplierCost.Rate = cost.Rate;
                                quantity = row.NzDec(cost.QuantityColumnName);

                                if (quantity == 0)
                                {
                                    continue;
                                }

                                if (cost.IsWeightBased && cost.ConvertToTons)
                                {
                                    quantity = quantity / 1000;
                                }
                            }

                            supplierCost.GstApplicable = cost.GstApplicable;
                        }

                        supplierCost.Quantity = quantity;
                    }

                    // Only cost types that do not adjust gross sales are linked to a pool record
                    // and saved.
                    if (supplierCost.CostType.AdjustsGrossSales == false)
                    {
                        this.FindPoolCost(supplierCost);

                        result = supplierCost.SaveRecord();

                        if (result.Result != IMethodResult.MethodResultStatus.Successful)
                        {
                            throw new Exception();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                if (result.Result == IMethodResult.MethodResultStatus.Successful)
                {
                    result = new MethodResult(ex);
                }
            }
            return result;
        }

        /// <summary>
        /// Resets all three pool links to -1 and then sets at most one. Sundry lines match by
        /// sundry type only. Other lines match a pool cost by type first and fall back to a
        /// handling-unit cost matching both type and handling unit. It reads the lazy lists, so
        /// _paymentPool must already be open.
        /// </summary>
        private void FindPoolCost(PaymentInvoiceCostLine supplierCost)
        {
            var costTypeId = supplierCost.CostTypeId;
            var handlingUnitId = supplierCost.HandlingUnitId;
            supplierCost.PaymentPoolCostId = -1;
            supplierCost.PaymentPoolHandlingUnitCostId = -1;
            supplierCost.PaymentPoolSundryCostTypeId = -1;

            if (supplierCost.SundryCostTypeId > 0)
            {
                var poolSundry = this.PaymentPoolSundryCosts.FirstOrDefault(x => x.SundryCostTypeId == supplierCost.SundryCostTypeId);
                if (poolSundry != null)
                {
                    supplierCost.PaymentPoolSundryCostTypeId = ((int)poolSundry.ID);
                }
                return;
            }

            // A pool-level cost takes precedence over a handling-unit-specific one for the same
            // type.
            var poolCost = this.PaymentPoolCosts.FirstOrDefault(x => x.CostTypeId == costTypeId);
            if (poolCost != null) { supplierCost.PaymentPoolCostId = ((int)poolCost.ID); return; }

            var poolCostHU = this.PaymentPoolHandlingUnitCosts.FirstOrDefault(x => x.CostTypeId == costTypeId && x.HandlingUnitId == handlingUnitId);
            if (poolCostHU != null) { supplierCost.PaymentPoolHandlingUnitCostId = ((int)poolCostHU.ID); return; }
        }

        /// <summary>
        /// Succeeds at once when internal sales are disabled. Otherwise it opens its own
        /// untransacted pool copy and refreshes the payment run's internal sales. A refresh failure
        /// returns Failed with the run's message, and unpriced sales return a Warning, which
        /// ProcessPayment also treats as a stop.
        /// </summary>
        private IMethodResult ValidateInternalSales()
        {
            if (!Registry.AppReg(this._sysArgs).AllowInternalSales)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Successful);
            }

            string message = "";
            PaymentPool pool = new PaymentPool(this._sysArgs);

            var result = pool.OpenRecord(this._paymentPoolId);
            if (result.Result != IMethodResult.MethodResultStatus.Successful)
            {
                result.ErrorMessage = "Error opening payment pool record: " + result.ErrorMessage;
                // This runs before ProcessPayment's try block, so the exception propagates to
                // ProcessPayment's caller.
                throw new Exception();
            }

            if (!new PaymentRun(this._sysArgs).UpdateInternalSalesForPaymentRun(pool.PaymentRunId, ref message))
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Failed, message);
            }

            if (pool.PaymentRun.HasUnpricedInternalSales)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Warning, $"Payment run {pool.PaymentRun.PaymentRunNumber} has unpriced Internal Sales.");
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Successful);
        }
    }
}
