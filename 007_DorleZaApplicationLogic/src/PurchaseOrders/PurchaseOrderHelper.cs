/*
 * Turns an inwards receipt into a purchase order: the header, its lines, optional pallet and
 * handling-unit summaries, and default cost templates. CreatePurchaseOrderForInwardsReceipt drives
 * the whole path and converts failures into an IMethodResult. The helpers it calls signal failure
 * by throwing MethodResultException or other exceptions. When purchase order groups are enabled, a
 * group is found from the payment group covering the receipt date and the receipt's supplier, and
 * is created if none exists. Every step runs on the caller's DbTransaction, which this code
 * neither commits nor rolls back.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.BusinessObjects;
using DorleZa.BusinessObjects.RadQueryBuilder;
using DorleZa.ApplicationLogic.Costs;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.PurchaseOrders
{
    public class PurchaseOrderHelper
    {
        /// <summary>
        /// The order must be saved before lines and summaries are written, because they need its
        /// ID; cost templates are applied last. A failure after the save returns a failed result,
        /// but rows already saved stay in the transaction for the caller to deal with.
        /// </summary>
        public static IMethodResult CreatePurchaseOrderForInwardsReceipt(ISystemArguments sysArgs, DbTransaction tran,
            int receiptId)
        {
            try
            {
                var receipt = new InwardsReceipt(sysArgs, tran);
                var res = receipt.OpenRecord(receiptId);
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }

                // Only one purchase order is allowed per receipt. A receipt that already has one
                // returns Failed before anything is written.
                if (receipt.HasPurchaseOrder(receiptId))
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Failed,
                        $"A purchase order has already been created for this inwards receipt ({receipt.InwardsReceiptNumber})");
                }

                // The group lookup can also create and save a new PurchaseOrderGroup, or throw
                // when the existing group is finalised; that exception is caught below and
                // returned as a failed result. NotSupported is returned only when no group
                // resolves, for example when no payment group covers the receipt date.
                if ((Registry.AppReg(sysArgs, tran)
                         .UsePurchaseOrderGroups) &&
                    (GetPurchaseOrderGroupByReceipt(sysArgs, receipt, tran) == null))
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.NotSupported,
                        $"Unable to find a suitable purchase order payment group for the inwards receipt ({receipt.InwardsReceiptNumber})");
                }

                var purchaseOrder = new PurchaseOrder(sysArgs, tran);
                purchaseOrder.PurchaseOrderNumber = $"{purchaseOrder.GetNextPurchaseOrderNumber()}";
                purchaseOrder.InwardsReceiptId = receiptId;
                purchaseOrder.InvoiceNumber = receipt.ExternalLoadRef;
                purchaseOrder.InvoiceDate = receipt.ReceiptedDate;
                if (Registry.AppReg(sysArgs, tran)
                    .PopInvoiceNumFromExtRef)
                {
                    purchaseOrder.InvoiceNumber = receipt.ExternalLoadRef;
                }

                if (Registry.AppReg(sysArgs, tran)
                    .UseForex)
                {
                    purchaseOrder.CurrencyId = Registry.AppReg(sysArgs, tran)
                        .DefaultCurrencyId;
                }
                else
                {
                    // Without forex the order carries currency -1, and that value is passed as-is
                    // to the exchange-rate lookup below.
                    purchaseOrder.CurrencyId = -1;
                }

                purchaseOrder.ExchangeRate = Currency.GetCurrentExchangeRate(sysArgs, purchaseOrder.CurrencyId,
                    receipt.ReceiptedDate, tran);
                res = purchaseOrder.SaveRecord();
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }

                // The saved order's ID is what ties the lines, summaries and cost templates to it.
                var purchaseOrderId = Convert.ToInt32(purchaseOrder.ID);

                CreatePurchaseOrderLines(sysArgs, purchaseOrderId, tran);
                CreatePurchaseOrderSummaries(sysArgs, purchaseOrderId, receiptId, tran);

                res = CostTemplateHelper.ApplyDefaultTemplatesToPurchaseOrder(sysArgs, purchaseOrderId, true, tran);
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }
            catch (MethodResultException mrex)
            {
                // A MethodResultException carries the failing step's own result, which is returned
                // unchanged. Any other exception is wrapped by MethodResult instead.
                return mrex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Successful);
        }

        /// <summary>
        /// Chains two lookups: first the payment group covering the receipt date, then the
        /// supplier's group within it.
        /// </summary>
        public static PurchaseOrderGroup GetPurchaseOrderGroupByReceipt(ISystemArguments sysArgs,
            InwardsReceipt receipt, DbTransaction tran = null)
        {
            var purchaseOrderPaymentGroupId = GetPurchaseOrderPaymentGroupId(sysArgs, receipt.ReceiptedDate, tran);
            return GetOrCreatePurchaseOrderGroup(sysArgs, purchaseOrderPaymentGroupId, receipt.SupplierId, tran);
        }

        /// <summary>
        /// StartDate is inclusive and EndDate exclusive, so a receipt dated exactly on a group's
        /// EndDate falls outside that group and belongs only to a group starting that day, if any.
        /// Returns the first matching ID, or 0 when none matches. With overlapping groups, the row
        /// order decides which one wins.
        /// </summary>
        public static int GetPurchaseOrderPaymentGroupId(ISystemArguments sysArgs, DateTime receiptedDate,
            DbTransaction tran = null)
        {
            var popg = new PurchaseOrderPaymentGroup(sysArgs, tran);
            var filters = new PurchaseOrderPaymentGroup.FilterArguments();
            filters.set_StartDate("<=", receiptedDate);
            filters.set_EndDate(">", receiptedDate);

            var answer = (RadQueryBuilderUtils.BuildQuery(popg)
                    .Select<PurchaseOrderPaymentGroup>(
                        PurchaseOrderPaymentGroup.FieldNames.PurchaseOrderPaymentGroupId,
                        PurchaseOrderPaymentGroup.FieldNames.StartDate,
                        PurchaseOrderPaymentGroup.FieldNames.EndDate)
                    .Execute(filters)
                    .AsEnumerable()
                    .Select(dr =>
                        dr.NzInt(PurchaseOrderPaymentGroup.FieldNames.PurchaseOrderPaymentGroupId)))
                .FirstOrDefault();
            return answer;
        }

        public static PurchaseOrderGroup GetOrCreatePurchaseOrderGroup(ISystemArguments sysArgs,
            int purchaseOrderPaymentGroupId, int supplierId, DbTransaction tran = null)
        {
            // An ID of zero or below for either argument means no group can be chosen, and the
            // null result makes the caller report NotSupported. The single | evaluates both
            // comparisons, which has no side effect here.
            if ((purchaseOrderPaymentGroupId <= 0) | (supplierId <= 0))
            {
                return null;
            }

            var pog = new PurchaseOrderGroup(sysArgs, tran);
            var filters = new PurchaseOrderGroup.FilterArguments();
            filters.set_PurchaseOrderPaymentGroupId("=", purchaseOrderPaymentGroupId);
            filters.set_SupplierId("=", supplierId);

            var row = (RadQueryBuilderUtils.BuildQuery(pog)
                    .Select<PurchaseOrderGroup>(
                        PurchaseOrderGroup.FieldNames.PurchaseOrderGroupId,
                        PurchaseOrderGroup.FieldNames.Finalised)
                    .Execute(filters)
                    .AsEnumerable())
                .FirstOrDefault();
            // A missing row gives pogid 0, which is the signal to create a new group for this
            // supplier and payment group.
            var pogid = row != null ? row.NzInt(PurchaseOrderGroup.FieldNames.PurchaseOrderGroupId) : 0;
            if (pogid <= 0)
            {
                pog.SupplierId = supplierId;
                pog.PurchaseOrderPaymentGroupId = purchaseOrderPaymentGroupId;

                var res = pog.SaveRecord();
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }
            else
            {
                // Nz falls back to true, so a null Finalised value is treated as finalised. The
                // supplier is loaded only to put its code in the exception message.
                if (row.Nz(PurchaseOrderGroup.FieldNames.Finalised, true))
                {
                    var supplier = new Supplier(sysArgs, tran);
                    var sfilters = new Supplier.FilterArguments();
                    sfilters.set_Id("=", supplierId);
                    supplier.OpenRecordWithProperties(sfilters, new[] { Supplier.FieldNames.SupplierCode });

                    throw new ApplicationException(
                        $"The purchase order group for supplier ({supplier.SupplierCode}) has been finalised");
                }

                // The query selected just two columns, so the full record is opened to return a
                // populated object.
                var res = pog.OpenRecord(pogid);
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }

            // Returns null when the object still has an ID of 0.
            return (int) pog.ID == 0 ? null : pog;
        }

        /// <summary>
        /// Rebuilds the order's lines from the vw_PurchaseOrder rows for its receipt. Existing
        /// lines are deleted first, so running it again replaces them instead of duplicating them.
        /// Each view row becomes one line, saved on its own. The first failed save throws and
        /// leaves earlier lines saved.
        /// </summary>
        public static void CreatePurchaseOrderLines(
            ISystemArguments sysArgs,
            int purchaseOrderId,
            DbTransaction tran = null)
        {
            var purchaseOrder = new PurchaseOrder(sysArgs, tran);
            var res = purchaseOrder.OpenRecord(purchaseOrderId);
            if (res.Result != IMethodResult.MethodResultStatus.Successful)
            {
                throw new MethodResultException(res);
            }

            if (new PurchaseOrderLine(sysArgs, tran).RecordCountByPurchaseOrderId(purchaseOrderId, DateTime.Now) > 0)
            {
                // EnforceDelete is set on this object before the filtered delete removes every
                // line of the order.
                var bo = new PurchaseOrderLine(sysArgs,
                    tran)
                    {EnforceDelete = true};
                var filters = new PurchaseOrderLine.FilterArguments();
                filters.set_PurchaseOrderId("=", purchaseOrderId);
                bo.DeleteRecordsByFilterArguments(filters);
            }

            var filter = new vw_PurchaseOrder.FilterArguments();
            filter.set_InwardsReceiptId("=", purchaseOrder.InwardsReceiptId);
            var dt = new vw_PurchaseOrder(sysArgs, tran).ListAsDataTable(filter);
            foreach (DataRow row in dt.Rows)
            {
                var pol = new PurchaseOrderLine(sysArgs, tran);
                pol.AddNew();
                pol.PurchaseOrderId = purchaseOrderId;
                pol.ProductId = row.NzInt("ProductId");
                pol.Quantity = row.NzDec("Quantity");
                pol.Price = row.NzDec("Price");
                pol.KGs = row.NzDec("Weight");
                // UnitQuantity copies Quantity, and KGs comes from the view's Weight column.
                pol.UnitQuantity = row.NzDec("Quantity");
                pol.UnitOfMeasureId = 2;
                var pickListGstMode = Registry.AppReg(sysArgs, tran)
                    .GSTMode;
                // GST mode 0 marks every line GST applicable. Modes 1 and 2 take the view's "GST
                // Applicable" column, using false when it is null. Any other mode marks no line
                // applicable. The setting is read from the registry again for each row.
                switch (pickListGstMode)
                {
                    case 0:
                        pol.GstApplicable = true;
                        break;
                    case 1:
                    case 2:
                        pol.GstApplicable = row.Nz("GST Applicable", false);
                        break;
                    default:
                        pol.GstApplicable = false;
                        break;
                }

                pol.Grade = row.NzStr("Grade");
                res = pol.SaveRecord();
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }
        }

        /// <summary>
        /// Summaries are created only when packaging usage is enabled. Pallet summaries are written
        /// before handling-unit summaries.
        /// </summary>
        public static void CreatePurchaseOrderSummaries(
            ISystemArguments sysArgs,
            int purchaseOrderid,
            int inwardsReceiptId,
            DbTransaction tran = null)
        {
            if (Registry.AppReg(sysArgs, tran)
                .UsePackagingUsage == false)
            {
                return;
            }

            // create palletsummarys
            CreatePurchaseOrderPalletSummaries(sysArgs, purchaseOrderid, inwardsReceiptId, tran);
            // create handlingunits
            CreatePurchaseOrderHandlingUnitSummaries(sysArgs, purchaseOrderid, inwardsReceiptId, tran);
        }

        /// <summary>
        /// Writes one PurchaseOrderPalletSummary per row of the pallet summary view for the
        /// receipt, copying pallet type, quantity, charge rate and GST flag (false when null).
        /// Earlier summaries for the order are not deleted here, so each call adds a full set. A
        /// failed save throws and stops the loop.
        /// </summary>
        public static void CreatePurchaseOrderPalletSummaries(ISystemArguments sysArgs, int purchaseOrderId,
            int inwardsReceiptId, DbTransaction tran = null)
        {
            var filters = new vw_PurchaseOrderPalletSummary.FilterArguments();
            filters["="] = inwardsReceiptId; // InwardsReceiptId, the default member
            var bo = new vw_PurchaseOrderPalletSummary(sysArgs, tran);
            var dt = bo.ListAsDataTable(filters);
            foreach (DataRow row in dt.Rows)
            {
                var pops = new PurchaseOrderPalletSummary(sysArgs, tran);
                pops.AddNew();
                pops.PurchaseOrderId = purchaseOrderId;
                pops.PalletTypeId = row.NzInt("PalletTypeId");
                pops.Quantity = row.NzInt("Quantity");
                pops.ChargeRate = row.NzDec("ChargeRate");
                pops.GstApplicable = row.Nz("GstApplicable", false);
                var res = pops.SaveRecord();
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }
        }

        /// <summary>
        /// Follows the pallet summary pattern, writing one PurchaseOrderHandlingUnitSummary per row
        /// of the handling-unit summary view for the receipt. Nothing is cleared beforehand, and
        /// the first failed save throws.
        /// </summary>
        public static void CreatePurchaseOrderHandlingUnitSummaries(ISystemArguments sysArgs, int purchaseOrderId,
            int inwardsReceiptId, DbTransaction tran = null)
        {
            var bo = new vw_PurchaseOrderHandlingUnitSummary(sysArgs, tran);
            var filters = new vw_PurchaseOrderHandlingUnitSummary.FilterArguments();
            filters["="] = inwardsReceiptId; // InwardsReceiptId, the default member
            var dt = bo.ListAsDataTable(filters);
            foreach (DataRow row in dt.Rows)
            {
                var pohus = new PurchaseOrderHandlingUnitSummary(sysArgs, tran);
                pohus.AddNew();
                pohus.PurchaseOrderId = purchaseOrderId;
                pohus.HandlingUnitId = row.NzInt("HandlingUnitId");
                pohus.Quantity = row.NzInt("Quantity");
                pohus.ChargeRate = row.NzDec("ChargeRate");
                pohus.GstApplicable = row.Nz("GstApplicable", false);
                var res = pohus.SaveRecord();
                if (res.Result != IMethodResult.MethodResultStatus.Successful)
                {
                    throw new MethodResultException(res);
                }
            }
        }
    }
}
