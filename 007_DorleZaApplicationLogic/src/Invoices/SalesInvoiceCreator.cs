/*
 * Turns a despatch into a sales invoice. InvoiceDespatch checks the despatch and force-deletes any
 * existing invoice for it that has an empty deleted date. It then writes a new header, one invoice
 * line per product and order-line pair with a batch-quantity row per source row, and any
 * handling-unit and pallet summaries. Next it approves the invoice when configuration allows and
 * saves the despatch, marked exported by default. UpdateExistingDespatchesForInvoicing repeats
 * this over a list of despatches and gathers their errors. ApprovedSaleInvoiceIds builds up across
 * calls on one instance.
 */
#region

using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

using DorleZa.ApplicationLogic.Invoices;
using DorleZa.ApplicationLogic.Structures;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;

#endregion

namespace DorleZa.ApplicationLogic.Invoices
{
    public class SalesInvoiceCreator
    {
        private ISystemArguments _sysArgs { get; set; }
        private DbTransaction _dbTrans { get; set; }

        /// <summary>
        /// Filled by ApproveSalesInvoice and never cleared here, so it holds every id approved
        /// through this instance so far.
        /// </summary>
        public List<int> ApprovedSaleInvoiceIds = new List<int>();

        public SalesInvoiceCreator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        /// <summary>
        /// Re-invoices each despatch returned by ListAsDespatchsByDeletedDate for the current time,
        /// with the exported check skipped so that already-finalised despatches are rebuilt. Line,
        /// handling-unit and pallet data come from SalesInvoice queries. A failure on one despatch
        /// does not stop the others.
        /// </summary>
        public bool UpdateExistingDespatchesForInvoicing(ref string oerrmsg)
        {
            var errs = new ArrayList();
            string errmsg = string.Empty;

            var sinv = new SalesInvoice(_sysArgs, _dbTrans);
            var despatch = new Despatch(_sysArgs).ListAsDespatchsByDeletedDate(DateTime.Now);

            foreach (Despatch desp in despatch)
            {
                //Commissions on an Invoice Discounts spreadsheet are not matching in the sales invoice prepared.
                if (!InvoiceDespatch(ref errmsg,
                                     nDespatchId: Convert.ToInt32(desp.ID),
                                     dtProductLines: sinv.GetDespatchLines(Convert.ToInt32(desp.ID)),
                                     dtHandlingUnits: sinv.GetDespatchHandlingUnits(Convert.ToInt32(desp.ID)),
                                     dtPallets: sinv.GetDespatchPallets(Convert.ToInt32(desp.ID)),
                                     skipExportedCheck: true))
                {
                    // errmsg is shared across iterations, but every failure path of
                    // InvoiceDespatch sets it, so each collected message belongs to its own
                    // despatch.
                    errs.Add(desp.DespatchRef + " - " + errmsg);
                }
            }

            // Errors are appended to whatever the caller passed in, separated by CRLF. For
            // example, "A" with errors "D1 - x" and "D2 - y" becomes "A\r\nD1 - x\r\nD2 - y". An
            // empty oerrmsg gets no leading break.
            if (errs.Count > 0)
            {
                foreach (string err in errs)
                {
                    if (oerrmsg.Length > 0)
                    {
                        oerrmsg = oerrmsg + "\r\n";
                    }

                    oerrmsg = oerrmsg + err;
                }

                return false;
            }

            return true;
        }

        /// <summary>
        /// Returns true on success. On a failed business-object step it sets errmsg and returns
        /// false instead of throwing. Records saved before the failing step are not undone by this
        /// method.
        /// </summary>
        public bool InvoiceDespatch(ref string errmsg,
                                    int nDespatchId,
                                    DataTable dtProductLines,
                                    DataTable dtHandlingUnits,
                                    DataTable dtPallets,
                                    bool skipExportedCheck = false,
                                    bool FromDespatchForm = false,
                                    bool FromTabletOrder = false,
                                    bool FromBulkPalletise = false,
                                    bool markAsExported = true)
        {
            string szQuantityField;
            var priceFieldName = "PricePerUnit";

            // The caller's source decides which column holds quantities, and for tablet orders
            // only, which column holds price. The flags are tested in order, so if several are set
            // the first one wins. The default is PackQuantity with PricePerUnit.
            if (FromDespatchForm)
            {
                szQuantityField = "QuantityThisDespatch";
            }
            else if (FromTabletOrder)
            {
                szQuantityField = "UnitQuantity";
                priceFieldName = "Price";
            }
            else if (FromBulkPalletise)
            {
                szQuantityField = "Quantity";
            }
            else
            {
                szQuantityField = "PackQuantity";
            }
            var despatch = new Despatch(_sysArgs, _dbTrans);
            var results = despatch.OpenRecord(nDespatchId);
            if (results.Result != IMethodResult.MethodResultStatus.Ok)
            {
                errmsg = results.ErrorMessage;
                return false;
            }

            if (despatch.DespatchStatusId == (int) DespatchStatus.DespatchStatusIndex.Invalid)
            {
                errmsg = "Cannot finalise despatch. Despatch is Invalid.";
                return false;
            }

            // With skipExportedCheck set, an exported despatch is invoiced again, and the new
            // invoice copies its current Exported flag.
            if (skipExportedCheck == false)
            {
                if (despatch.Exported)
                {
                    errmsg = "This despatch has already been finalised";
                    return false;
                }
            }

            if (despatch.Order.Priced == false)
            {
                errmsg = "Order must be priced before invoicing";
                return false;
            }

            var sinv = new SalesInvoice(_sysArgs, _dbTrans);

            // An invoice with an empty deleted date counts as the despatch's current invoice.
            // EnforceDelete is set before it is deleted and replaced by the one built below.
            results = sinv.OpenRecordByDespatchIdDeletedDate(nDespatchId, Constants.EmptyDateValue);
            if (results.Result == IMethodResult.MethodResultStatus.Ok)
            {
                sinv.EnforceDelete = true;
                results = sinv.DeleteRecord(Convert.ToInt32(sinv.ID));
                if (results.Result != IMethodResult.MethodResultStatus.Ok)
                {
                    errmsg = ("Error deleting existing sales invoice: " + results.ErrorMessage);
                    return false;
                }
            }

            sinv.AddNew();
            sinv.AppUserId = Convert.ToInt32(_sysArgs.AppUserId);
            sinv.DespatchId = nDespatchId;
            sinv.SalesInvoiceDate = DateTime.Now;
            sinv.Exported = despatch.Exported;

            results = sinv.SaveRecord();
            if (results.Result != IMethodResult.MethodResultStatus.Ok)
            {
                errmsg = results.ErrorMessage;
                return false;
            }

            var sinvl = new SalesInvoiceLine(_sysArgs, _dbTrans);
            var sinvlbq = new SalesInvoiceLineBatchQuantities(_sysArgs, _dbTrans);
            var ol = new OrderLine(_sysArgs, _dbTrans);

            var dtGrouped = dtProductLines.Clone();
            dtGrouped.Columns.Add("SalesInvoiceId");
            // Rows are grouped by product and order line. For example, rows (P1, OL7, batch A, 4)
            // and (P1, OL7, batch B, 6) give one line of quantity 10, priced from the first row,
            // plus two batch-quantity rows of 4 and 6.
            var grouped = dtProductLines.AsEnumerable().GroupBy(row => new
                                                                       {
                                                                           product = row.NzInt("ProductId"),
                                                                           orderLine = row.NzInt("OrderLineId")
                                                                       });

            foreach (var group in grouped)
            {
                var firstRowInGroup = group.ElementAtOrDefault(0);

                sinvl.AddNew();
                sinvl.SalesInvoiceId = Convert.ToInt32(sinv.ID);

                // The opened order line is not read afterwards. A failure to open it aborts the
                // invoice with its error message.
                results = ol.OpenRecord(Convert.ToInt32(firstRowInGroup["OrderLineID"]));
                if (results.Result != IMethodResult.MethodResultStatus.Ok)
                {
                    errmsg = results.ErrorMessage;
                    return false;
                }

                sinvl.ProductId = group.Key.product;
                sinvl.OrderLineId = group.Key.orderLine;
                sinvl.Quantity = group.Sum(grpdr => grpdr.NzDec(szQuantityField));
                sinvl.UnitPrice = firstRowInGroup.NzDec(priceFieldName);

                results = sinvl.SaveRecord();
                if (results.Result != IMethodResult.MethodResultStatus.Ok)
                {
                    errmsg = results.ErrorMessage;
                    return false;
                }

                // Each batch-quantity row is saved after its invoice line, so sinvl.ID refers to
                // the line just written.
                foreach (var grpdr in group)
                {
                    sinvlbq.AddNew();
                    sinvlbq.SalesInvoiceLineId = Convert.ToInt32(sinvl.ID);
                    sinvlbq.BatchId = grpdr.NzInt("BatchId");
                    sinvlbq.Quantity = grpdr.NzDec(szQuantityField);
                    results = sinvlbq.SaveRecord();
                    if (results.Result != IMethodResult.MethodResultStatus.Ok)
                    {
                        errmsg = results.ErrorMessage;
                        return false;
                    }
                }
            }

            //Handling Units
            if (dtHandlingUnits != null)
            {
                // Null tables skip these summaries. The HandlingUnitID, Quantity and "Charge Rate"
                // columns must exist and hold non-null values, because Convert throws on DBNull
                // and this method does not catch it.
                var sinvhu = new SalesInvoiceHandlingUnitSummary(_sysArgs, _dbTrans);
                foreach (DataRow dr in dtHandlingUnits.Rows)
                {
                    sinvhu.AddNew();
                    sinvhu.SalesInvoiceId = Convert.ToInt32(sinv.ID);
                    sinvhu.HandlingUnitId = Convert.ToInt32(dr["HandlingUnitID"]);
                    sinvhu.Quantity = Convert.ToInt32(dr["Quantity"]);
                    sinvhu.ChargeRate = Convert.ToDecimal(dr["Charge Rate"]);
                    results = sinvhu.SaveRecord();
                    if (results.Result != IMethodResult.MethodResultStatus.Ok)
                    {
                        errmsg = results.ErrorMessage;
                        return false;
                    }
                }
            }

            //Pallet Summary
            if (dtPallets != null)
            {
                // Pallet rows follow the same rules, reading PalletTypeID, Quantity and "Charge
                // Rate".
                var sindpal = new SalesInvoicePalletSummary(_sysArgs, _dbTrans);
                foreach (DataRow dr in dtPallets.Rows)
                {
                    sindpal.AddNew();
                    sindpal.SalesInvoiceId = Convert.ToInt32(sinv.ID);
                    sindpal.PalletTypeId = Convert.ToInt32(dr["PalletTypeID"]);
                    sindpal.Quantity = Convert.ToInt32(dr["Quantity"]);
                    sindpal.ChargeRate = Convert.ToDecimal(dr["Charge Rate"]);
                    results = sindpal.SaveRecord();
                    if (results.Result != IMethodResult.MethodResultStatus.Ok)
                    {
                        errmsg = results.ErrorMessage;
                        return false;
                    }
                }
            }

            // Approval runs before the despatch is saved, so an approval failure returns before
            // the Exported flag is stored.
            results = ApproveSalesInvoice(Convert.ToInt32(sinv.ID));
            if (!results.IsSuccessful)
            {
                errmsg = results.ErrorMessage;
                return false;
            }

            // When markAsExported is false the despatch is still saved, keeping its existing flag.
            if (markAsExported)
            {
                despatch.Exported = true;
            }

            results = despatch.SaveRecord();
            if (results.Result != IMethodResult.MethodResultStatus.Ok)
            {
                errmsg = results.ErrorMessage;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Approves only when the sales-invoice configuration allows approval from finalisation;
        /// otherwise it does nothing and reports Ok. Any exception, including one from
        /// ThrowIfError, is wrapped in a MethodResult. The id is added to ApprovedSaleInvoiceIds
        /// only after the approval succeeds.
        /// </summary>
        public IMethodResult ApproveSalesInvoice(int salesInvoiceId)
        {
            try
            {
                var invApprovalHelper = new InvoiceApprovalHelper(_sysArgs, _dbTrans);

                if (invApprovalHelper.IsApproveByFinalisationAllowed(InvoiceType.InvoiceTypeIndex.SalesInvoice))
                {
                    invApprovalHelper.ApproveInvoices(InvoiceType.InvoiceTypeIndex.SalesInvoice, new List<int> {salesInvoiceId})
                                     .ThrowIfError();

                    ApprovedSaleInvoiceIds.Add(salesInvoiceId);
                }
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }
    }
}
