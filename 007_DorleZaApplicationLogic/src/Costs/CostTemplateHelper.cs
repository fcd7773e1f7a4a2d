/*
 * Creates operational cost records for a business object from one or more cost templates, copying
 * each live template line's sundry cost type, rate, vendor and GST flag into a type-specific cost
 * record. The public entry points bind or open a database transaction and hand off to private
 * loops that open each template, skip lines already costed (optionally asking the user once
 * through Prompt), work out quantity and save the record. After each save,
 * CreateCostCharacteristicsFromTemplate copies the template line's characteristics onto the new
 * cost. The _tran and _calculator fields are shared state that each run replaces, so the
 * characteristics step always writes in the transaction the calling loop set.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Torvovia.Core;
using Torvovia.Interfaces;
using Util = Torvovia.Core.Util;
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;

namespace DorleZa.ApplicationLogic.Costs
{
    /// <summary>
    /// Not thread-safe per instance: every run overwrites _tran and _calculator, so one helper
    /// should serve one operation at a time.
    /// </summary>
    public class CostTemplateHelper
    {
        // Appropriate application logic should attach to this delegate to present messages back to user input
        public delegate IMethodResult PromptDelegate(string title, string message);
        /// <summary>
        /// When null, template lines whose costs already exist are skipped silently. When set, a
        /// successful result means "add the missing costs", and any other result stops the run with
        /// a None status.
        /// </summary>
        public PromptDelegate Prompt { get; set; }

        /// <summary>
        /// A List&lt;Type&gt; typed as object, so callers have to cast it before enumerating.
        /// </summary>
        public object ValidInstances = new List<Type> {
            typeof(PurchaseOrder),
            typeof(Packrun),
            typeof(Despatch),
            typeof(MasterPurchaseOrder),
            typeof(CreditNote),
            typeof(PaymentAccount),
        };

        /// <summary>
        /// Supplies the system context and the ObjectEvents cache that the transaction-wrapping
        /// entry points start, drop and commit.
        /// </summary>
        private ISystemArguments _sysArgs;
        /// <summary>
        /// Shared transaction for all records this helper creates; the private creation methods
        /// replace it with the transaction they run in before saving anything.
        /// </summary>
        private DbTransaction _tran;
        private OperationalCostCalculator _calculator;
        /// <summary>
        /// Read once at construction; when false, no characteristics are copied from template lines
        /// to new costs.
        /// </summary>
        private bool _useCostChars;

        public CostTemplateHelper(ISystemArguments sysArgs, DbTransaction tran = null)
        {
            _sysArgs = sysArgs;
            _tran = tran;
            _calculator = new OperationalCostCalculator(_sysArgs, _tran);
            // The registry flag is read within the constructor's transaction, which may be null.
            _useCostChars = Registry.AppReg(sysArgs, tran).EnableCostCharsV2;
        }

        /// <summary>
        /// Runs in the transaction given to the constructor without opening a new one. A type that
        /// doesn't implement IOperationalCostClass reaches the private method as null.
        /// </summary>
        public IMethodResult CreateOperationalCostLines(BaseBusinessClass instance, List<int> templateIds, bool promptIfExists)
        {
            return CreateOperationalCostLines(instance as IOperationalCostClass, templateIds, _tran, promptIfExists);
        }

        /// <summary>
        /// PaymentAccount gets its own path because its costs come from the payment-account
        /// routine, which starts its own transaction when none is passed. Every other type runs
        /// inside a new transaction opened by Util.WrapActionInTransaction.
        /// </summary>
        public IMethodResult CreateOperationalCostLinesUsingTransaction(BaseBusinessClass instance, List<int> templateIds, bool promptIfExists)
        {
            try
            {
                _sysArgs.ObjectEvents.CacheStart();
                if (instance is PaymentAccount)
                {
                    return CreatePaymentAccountCostsFromTemplate(instance as PaymentAccount, templateIds);
                }

                return Util.WrapActionInTransaction(_sysArgs, (tx) =>
                    CreateOperationalCostLines(instance as IOperationalCostClass, templateIds, tx, promptIfExists)
                , false);
            }
            catch (Exception ex)
            {
                _sysArgs.ObjectEvents.CacheDrop();
                return new MethodResult(ex);
            }
            finally
            {
                // Runs on every exit, so after an exception the cache is first dropped and then
                // committed.
                _sysArgs.ObjectEvents.CacheCommit();
            }
        }

        /// <summary>
        /// For each template and each live line, this builds one cost record matching the
        /// instance's runtime type, then copies that line's characteristics onto it. It returns at
        /// the first failed open or save, and returns None if the user declines the prompt.
        /// promptIfExists is cleared after the first prompt, so the user is asked at most once per
        /// call, across all templates.
        /// </summary>
        private IMethodResult CreateOperationalCostLines(IOperationalCostClass instance, List<int> templateIds,
            DbTransaction tran, bool promptIfExists)
        {
            try
            {
                // The shared transaction and calculator are replaced first, so
                // CreateCostCharacteristicsFromTemplate and the quantity calculations use this
                // run's transaction.
                _tran = tran;
                _calculator = new OperationalCostCalculator(_sysArgs, tran);
                IMethodResult retv;
                var tpl = new OperationalCostTemplate(_sysArgs, tran);
                instance.SetDbTransaction(tran);
                // Cost calculation data is fetched once, for this instance's ID only, and reused
                // for every template and line below.
                var dataTable = instance.FetchCostCalculationData(new List<int>{(int)instance.ID});
                foreach (var templateId in templateIds)
                {
                    retv = tpl.OpenRecord(templateId);
                    if (retv.Result != IMethodResult.MethodResultStatus.Success)
                        return retv;
                    // With AddZeroQuantityCosts set, a zero quantity is still saved; without it,
                    // zero-quantity lines are skipped with no record and no characteristics.
                    var doZeroQty = tpl.AddZeroQuantityCosts;
                    foreach( OperationalCostTemplateLine line in tpl.OperationalCostTemplateLines )
                    {
                        // Only lines whose DeletedDate is not earlier than
                        // Constants.EmptyDateValue are processed; other lines create nothing and
                        // never trigger the prompt.
                        if (line.DeletedDate < Constants.EmptyDateValue) continue;
                        // The shared calculator is pointed at this template line before it
                        // validates rows and computes a quantity.
                        _calculator.CalculateUsingTemplateCharacteristics = true;
                        _calculator.OperationalCostTemplateLineId = (int)line.ID;

                        var dataTableCharacteristics = new DataTable();
                        // If the instance has no calculation rows, an empty DataTable is used.
                        // Only the Packrun, CreditNote and MasterPurchaseOrder quantity
                        // calculations take this table.
                        if (dataTable != null && dataTable.Rows.Count > 0)
                        {
                            dataTableCharacteristics = _calculator.ValidateDataRowsForOperationalCost((int)CharacteristicParent.CharacteristicParentIndex.Template, line.SundryCostTypeId, (int)line.ID, dataTable);
                        }

                        // The existence check runs before quantity work. A line that is already
                        // costed never produces a second record, whether or not the user is
                        // prompted.
                        if (instance.CostLinesExist(line.GetBaseDataRow()))
                        {
                            // If prompting is off or no handler is attached, the line is just
                            // skipped.
                            if (!promptIfExists || Prompt == null)
                                continue;

                            promptIfExists = false;
                            if (Prompt("Existing costs",
                                "Some costs from this template are already set.\r\nDo you want to add the costs that are not currently set?")
                                .IsSuccessful)
                                continue;
                            else
                                return new MethodResult(IMethodResult.MethodResultStatus.None);
                        }

                        // These two values are set by whichever type branch matches and then
                        // passed to the characteristics step. If no branch matches, both stay 0.
                        int InsertedCostRecordId = 0;
                        int costChargeMethodParentType = 0;
                        var type = instance.GetType();
                        if (type == typeof(PurchaseOrder))
                        {
                            var po = (PurchaseOrder)instance;
                            po.SetDbTransaction(tran);
                            var cost = new PurchaseOrderSundryCost(_sysArgs, tran);
                            decimal qty;
                            // A manual-quantity cost type takes the fixed quantity from the
                            // template line. Otherwise the quantity comes from the purchase
                            // order's own data.
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                qty = line.Quantity;
                            }
                            else
                            {
                                qty = _calculator.CalculateQuantityForPurchaseOrderOperationalCost((int)po.ID, line.SundryCostTypeId, 0);
                            }

                            // Example: if the calculator returns 0 and AddZeroQuantityCosts is
                            // false, the line is skipped. If AddZeroQuantityCosts is true, a
                            // record with Quantity 0 is saved.
                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (qty == 0) continue;
                            }
                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.PurchaseOrderId = Convert.ToInt32(po.ID);
                            cost.Quantity = qty;
                            // On purchase order costs the template rate is stored as PricePerUnit.
                            // Other cost types store it as Rate, and despatch costs store it as
                            // Amount.
                            cost.PricePerUnit = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.VendorId = line.VendorId;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.PurchaseOrder;
                        }
                        else if (type == typeof(Packrun))
                        {
                            // Unlike the purchase order branch, this computed quantity depends on
                            // the charge method and the characteristic-filtered rows.
                            var cost = new PackrunOperationalCost(_sysArgs, tran);
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                cost.Quantity = line.Quantity;
                            }
                            else
                            {
                                cost.Quantity = _calculator.CalculateQuantityForPackrunOperationalCost(line.SundryCostType.ChargeMethodId, (int)instance.ID, dataTableCharacteristics);
                            }

                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (cost.Quantity == 0) continue;
                            }
                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.PackrunId = Convert.ToInt32(instance.ID);
                            cost.Rate = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.VendorId = line.VendorId;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.Packrun;
                        }
                        else if (type == typeof(Despatch))
                        {
                            // ChargeToCustomer follows the customer's ChargeOperationalCosts
                            // setting for the despatch's order. If that customer record can't be
                            // opened, it stays false.
                            var despatch = (Despatch)instance;
                            var cgCustomer = false;
                            var customer = new Customer(_sysArgs, tran);
                            if (customer.OpenRecord(despatch.Order.CustomerId).Result == IMethodResult.MethodResultStatus.Success)
                            {
                                cgCustomer = customer.ChargeOperationalCosts;
                            }
                            var cost = new DespatchSundryCost(_sysArgs, tran);
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                cost.Quantity = line.Quantity;
                            }
                            else
                            {
                                // Despatch quantity comes from the despatch ID and cost type, not
                                // from the characteristic-filtered table.
                                cost.Quantity = _calculator.CalculateQuantityForDespatchOperationalCost((int)instance.ID, line.SundryCostTypeId, 0);
                            }

                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (cost.Quantity == 0) continue;
                            }
                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.DespatchId = Convert.ToInt32(instance.ID);
                            cost.Amount = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.ChargeToCustomer = cgCustomer;
                            cost.VendorId = line.VendorId;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.Despatch;

                        }
                        else if (type == typeof(DebitNote))
                        {
                            // Same customer lookup as despatch, but cgCustomer isn't used below:
                            // CreditToCustomer is always false for these costs.
                            var dn = (DebitNote)instance;
                            var cgCustomer = false;
                            var customer = new Customer(_sysArgs, tran);
                            if (customer.OpenRecord(dn.Order.CustomerId).Result == IMethodResult.MethodResultStatus.Success)
                            {
                                cgCustomer = customer.ChargeOperationalCosts;
                            }
                            var cost = new DebitNoteOperationalCost(_sysArgs, tran);
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                cost.Quantity = line.Quantity;
                            }
                            else
                            {
                                cost.Quantity = _calculator.CalculateQuantityForDebitNoteOperationalCost((int)instance.ID, line.SundryCostTypeId, 0);
                            }

                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (cost.Quantity == 0) continue;
                            }
                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.DebitNoteId = Convert.ToInt32(instance.ID);
                            cost.Rate = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.CreditToCustomer = false;
                            cost.VendorId = line.VendorId;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.Debit;

                        }
                        else if (type == typeof(CreditNote))
                        {
                            // Credit note costs are always saved as neither credited to the
                            // customer nor internal credits.
                            var cost = new CreditNoteOperationalCost(_sysArgs, tran);
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                cost.Quantity = line.Quantity;
                            }
                            else
                            {
                                cost.Quantity = _calculator.CalculateQuantityForCreditOperationalCost(line.SundryCostType.ChargeMethodId, dataTableCharacteristics);
                            }

                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (cost.Quantity == 0) continue;
                            }
                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.CreditNoteId = Convert.ToInt32(instance.ID);
                            cost.Rate = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.CreditToCustomer = false;
                            cost.InternalCredit = false;
                            cost.VendorId = line.VendorId;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.Credit;
                        }
                        else if (type == typeof(MasterPurchaseOrder))
                        {
                            // A line is skipped here only when both conditions hold. Example: a
                            // non-purchase-order charge method with ChargeMethodId 5 is still
                            // costed, and so is a purchase-order method with id -1.
                            if (!line.SundryCostType.ChargeMethod.IsPurchaseOrderMethod &&
                                line.SundryCostType.ChargeMethodId == -1)
                                continue;

                            var cost = new MasterPurchaseOrderOperationalCost(_sysArgs, tran);
                            decimal mpoQty;
                            if (line.SundryCostType.AllowManualQuantity)
                            {
                                mpoQty = line.Quantity;
                            }
                            else
                            {
                                mpoQty = _calculator.CalculateQuantityForMasterPOOperationalCost(line.SundryCostType.ChargeMethodId, dataTableCharacteristics);
                            }

                            if (doZeroQty)
                            {
                                cost.SkipZeroQuantityValidation = true;
                            }
                            else
                            {
                                if (mpoQty == 0) continue;
                            }

                            cost.SundryCostTypeId = line.SundryCostTypeId;
                            cost.VendorId = line.VendorId;
                            cost.MasterPurchaseOrderId = Convert.ToInt32(instance.ID);
                            cost.Rate = line.Rate;
                            cost.GstApplicable = line.SundryCostType.GstApplicable;
                            cost.Quantity = mpoQty;

                            retv = cost.SaveRecord();
                            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                                return retv;
                            InsertedCostRecordId = (int)cost.ID;
                            costChargeMethodParentType = (int)CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrder;
                        }

                        // The new cost's ID and parent kind link the copied characteristics to it.
                        // A failure here stops the run, leaving earlier saves to the enclosing
                        // transaction.
                        retv = this.CreateCostCharacteristicsFromTemplate((CharacteristicParent.CharacteristicParentIndex)costChargeMethodParentType, InsertedCostRecordId, line);
                        if (!retv.IsSuccessful)
                        {
                            return retv;
                        }
                    }
                }
                // Success is returned even if every line was skipped as existing, deleted or
                // zero-quantity.
                return new MethodResult(IMethodResult.MethodResultStatus.Success);
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
            finally
            {
                // Runs on every exit, so the instance is never left bound to this run's
                // transaction.
                instance.SetDbTransaction(null);
            }
        }

        /// <summary>
        /// Finds the templates assigned to the purchase order's supplier and to its inwards
        /// receipt's destination facility, effective now, and applies them all in the transaction
        /// passed in. If nothing is assigned, it returns the successful OpenRecord result.
        /// </summary>
        public static IMethodResult ApplyDefaultTemplatesToPurchaseOrder(ISystemArguments sysArgs, int purchaseOrderId,
            bool promptIfExists, DbTransaction transaction = null)
        {
            // This placeholder is always replaced by the OpenRecord result.
            IMethodResult retv = new MethodResult();

            var purchaseOrder = new PurchaseOrder(sysArgs, transaction);
            retv = purchaseOrder.OpenRecord(purchaseOrderId);
            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                return retv;

            // Supplier and facility come from the purchase order's inwards receipt, not from the
            // purchase order itself.
            var inwardsReceipt = purchaseOrder.InwardsReceipt;
            var supplierId = inwardsReceipt.SupplierId;
            var facilityId = inwardsReceipt.DestinationFacilityId;

            var supplierTemplatesTable = new SupplierCostsTemplates(sysArgs, transaction).ListAsDataTableBySupplierId(supplierId, DateTime.Now);
            // Facility rows are merged into the supplier table, so one ID list covers both
            // sources. This method does not de-duplicate the IDs.
            supplierTemplatesTable.Merge(new FacilityCostsTemplate(sysArgs, transaction).ListAsDataTableByFacilityId(facilityId, DateTime.Now));

            if (supplierTemplatesTable.Rows.Count > 0)
            {
                var templateIds =
                    supplierTemplatesTable.AsEnumerable()
                        .Select(row => (int)row["OperationalCostTemplateId"])
                        .ToList();

                // A new helper is created with no Prompt handler, so existing costs are skipped
                // without asking even when promptIfExists is true.
                var helper = new CostTemplateHelper(sysArgs, transaction);
                retv = helper.CreateOperationalCostLines
                    (purchaseOrder, templateIds,
                    promptIfExists);
                if (retv.Result != IMethodResult.MethodResultStatus.Success)
                {
                    // The failed status is returned unchanged; the warning only adds guidance for
                    // the user.
                    retv.WarningMessage = "Error adding supplier/facility set cost templates, please add operational costs manually.";
                }
            }

            return retv;
        }

        /// <summary>
        /// If no transaction is given, the method calls itself inside a new one from
        /// Util.WrapActionInTransaction, so the work below always runs with a non-null transaction.
        /// The payment account's costs are recalculated once, after every template line has been
        /// saved.
        /// </summary>
        public IMethodResult CreatePaymentAccountCostsFromTemplate(PaymentAccount paymentAccount, IEnumerable<int> templateIds, DbTransaction tran = null)
        {
            if (tran == null)
                return Util.WrapActionInTransaction(_sysArgs, tx => CreatePaymentAccountCostsFromTemplate(paymentAccount, templateIds, tx), false);

            _tran = tran;
            IMethodResult retv;
            var tpl = new OperationalCostTemplate(_sysArgs, _tran);
            foreach (var templateId in templateIds)
            {
                retv = tpl.OpenRecord(templateId);
                if (retv.Result != IMethodResult.MethodResultStatus.Success)
                    return retv;
                // Reset for each template, so unlike the operational-cost loop the user can be
                // asked once per template.
                var promptIfExists = true;
                foreach (OperationalCostTemplateLine line in tpl.OperationalCostTemplateLines)
                {
                    if (line.DeletedDate < Constants.EmptyDateValue) continue;
                    retv = CreatePaymentAccountCostFromTemplate(paymentAccount, line, ref promptIfExists);
                    // None means the user declined the prompt. It ends the run before
                    // recalculation, and so does any failure.
                    if (!retv.IsSuccessful || retv.IsNone)
                    {
                        return retv;
                    }
                }
            }

            // Individual saves turn recalculation off, so this single call is where the account's
            // cost figures are brought up to date.
            PaymentAccountCostCalculator.RecalculatePaymentAccountCosts(_sysArgs, _tran, new int[] { (int)paymentAccount.ID });

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// A payment account holds at most one cost per sundry cost type from this path. A line
        /// whose type already has a cost returns Success without saving, so the caller moves to the
        /// next line.
        /// </summary>
        private IMethodResult CreatePaymentAccountCostFromTemplate(PaymentAccount paymentAccount,
            OperationalCostTemplateLine line, [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(true)] ref bool promptIfExists)
        {
            // Binds the payment account to the shared transaction set by the calling loop.
            paymentAccount.SetDbTransaction(_tran);
            var cost = new PaymentAccountOperationalCost(_sysArgs, _tran);
            var filterArguments = new PaymentAccountOperationalCost.FilterArguments();
            filterArguments.set_PaymentAccountId("=", (int)paymentAccount.ID);
            filterArguments.set_SundryCostTypeId("=", line.SundryCostTypeId);

            if (cost.RecordExists(filterArguments))
            {
                if (promptIfExists && Prompt != null)
                {
                    promptIfExists = false;
                    // Only a declined prompt yields None. After the first prompt, later existing
                    // lines return Success without asking.
                    if (!Prompt("Existing costs",
                            "Some costs from this template are already set against the payment account.\r\nDo you want to add the costs that are not currently set against the Payment Account?")
                            .IsSuccessful)
                        return new MethodResult(IMethodResult.MethodResultStatus.None);
                }
                return new MethodResult(IMethodResult.MethodResultStatus.Success);
            }

            // Quantity starts at 0 and PerformCostRecalculation is off; the recalculation after
            // the loop fills in the real figures.
            cost.Quantity = 0;
            cost.SundryCostTypeId = line.SundryCostTypeId;
            cost.PaymentAccountId = Convert.ToInt32(paymentAccount.ID);
            cost.Rate = line.Rate;
            cost.GstApplicable = line.SundryCostType.GstApplicable;
            cost.PerformCostRecalculation = false;

            var retv = cost.SaveRecord();
            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                return retv;

            // Characteristics are saved without triggering recalculation, for the same reason as
            // the cost record.
            retv = this.CreateCostCharacteristicsFromTemplate(CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost, (int)cost.ID, line, false);

            if (!retv.IsSuccessful)
            {
                return retv;
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Mirrors the payment-account flow: with no transaction it wraps itself in a cached
        /// transaction and recurses. No recalculation runs at the end.
        /// </summary>
        public IMethodResult CreatePaymentPoolCostsFromTemplate(PaymentPool paymentPool, IEnumerable<int> templateIds, DbTransaction tran = null)
        {
            if (tran == null)
            {
                try
                {
                    _sysArgs.ObjectEvents.CacheStart();
                    return Util.WrapActionInTransaction(_sysArgs, tx => CreatePaymentPoolCostsFromTemplate(paymentPool, templateIds, tx), false);
                }
                catch( Exception ex)
                {
                    _sysArgs.ObjectEvents.CacheDrop();
                    return new MethodResult(ex);
                }
                finally
                {
                    // Commits by object type on every exit, including after CacheDrop following an
                    // exception.
                    _sysArgs.ObjectEvents.CacheObjectTypeCommit();
                }

            }

            _tran = tran;
            IMethodResult retv;
            var tpl = new OperationalCostTemplate(_sysArgs, _tran);
            foreach (var templateId in templateIds)
            {
                retv = tpl.OpenRecord(templateId);
                if (retv.Result != IMethodResult.MethodResultStatus.Success)
                    return retv;
                // Reset for each template, so the prompt can appear once per template.
                var promptIfExists = true;
                foreach (OperationalCostTemplateLine line in tpl.OperationalCostTemplateLines)
                {
                    if (line.DeletedDate < Constants.EmptyDateValue) continue;
                    // Stops at the first failure or at a declined prompt (None); lines already
                    // saved stay in the transaction.
                    retv = CreatePaymentPoolCostFromTemplate(paymentPool, line, ref promptIfExists);
                    if (!retv.IsSuccessful || retv.IsNone)
                    {
                        return retv;
                    }
                }
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// A pool gets at most one cost per sundry cost type from this path. An existing cost
        /// returns Success so the caller goes on with the next line.
        /// </summary>
        private IMethodResult CreatePaymentPoolCostFromTemplate(PaymentPool paymentPool,
            OperationalCostTemplateLine line, [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(true)] ref bool promptIfExists)
        {
            paymentPool.SetDbTransaction(_tran);
            var cost = new PaymentPoolOperationalCost(_sysArgs, _tran);
            var filterArguments = new PaymentPoolOperationalCost.FilterArguments();
            filterArguments.set_PaymentPoolId("=", (int)paymentPool.ID);
            filterArguments.set_SundryCostTypeId("=", line.SundryCostTypeId);

            if (cost.RecordExists(filterArguments))
            {
                if (promptIfExists && Prompt != null)
                {
                    promptIfExists = false;
                    if (!Prompt("Existing costs",
                            "Some costs from this template are already set against the payment account.\r\nDo you want to add the costs that are not currently set against the Payment Account?")
                            .IsSuccessful)
                        return new MethodResult(IMethodResult.MethodResultStatus.None);
                }
                return new MethodResult(IMethodResult.MethodResultStatus.Success);
            }

            // Quantity and PerformCostRecalculation are left at the record's defaults here, unlike
            // the payment-account cost.
            cost.SundryCostTypeId = line.SundryCostTypeId;
            cost.PaymentPoolId = Convert.ToInt32(paymentPool.ID);
            cost.Rate = line.Rate;
            cost.GstApplicable = line.SundryCostType.GstApplicable;

            var retv = cost.SaveRecord();

            if (retv.Result != IMethodResult.MethodResultStatus.Success)
                return retv;

            // Characteristics go on with recalculation turned off.
            retv = this.CreateCostCharacteristicsFromTemplate(CharacteristicParent.CharacteristicParentIndex.PaymentPool, (int)cost.ID, line, false);

            if (!retv.IsSuccessful)
            {
                return retv;
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Copies each characteristic of the template line onto the cost identified by costId and
        /// the parent index, keeping type, value and date range. It writes in whatever transaction
        /// _tran holds, so callers must set it first. If the registry flag is off, nothing is
        /// written and Success is returned.
        /// </summary>
        public IMethodResult CreateCostCharacteristicsFromTemplate(CharacteristicParent.CharacteristicParentIndex characteristicParentId, int costId, OperationalCostTemplateLine line, bool performRecalculation = true)
        {
            if (_useCostChars)
            {
                // One record object is reused; AddNew before each assignment starts a fresh row,
                // so each characteristic is saved as its own record.
                var occ = new OperationalCostCharacteristic(_sysArgs, _tran);
                foreach (OperationalCostCharacteristic chars in line.Characteristics)
                {
                    occ.AddNew();
                    occ.UniqueParentId = costId;
                    occ.CharacteristicTypeId = chars.CharacteristicTypeId;
                    occ.CharacteristicValue = chars.CharacteristicValue;
                    occ.CharacteristicParentId = (int)characteristicParentId;
                    occ.FromDate = chars.FromDate;
                    occ.ToDate = chars.ToDate;
                    // Payment account and pool callers pass false, so their characteristics don't
                    // trigger recalculation one at a time.
                    occ.PerformCostRecalculation = performRecalculation;

                    var result = occ.SaveRecord();
                    if (result.Result != IMethodResult.MethodResultStatus.Success)
                    {
                        // Stops at the first failed save; characteristics saved before it are not
                        // removed here.
                        return result;
                    }
                }
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }
    }
}
