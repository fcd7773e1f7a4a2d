/*
 * Looks up emailing details for invoices and clears their pending email-backlog entries, using the
 * system arguments and database transaction held by one helper instance. Invoice type indexes are
 * first turned into Util.InvoiceType values by get_InvoiceType, and that value is the type filter
 * for every query and delete. Emailing rows come from vw_EmailInvoices, queried batch by batch and
 * merged into one DataTable. get_DestinationEmailByInvoice then reduces that table to distinct
 * addresses.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;
using Util = DorleZa.BusinessObjects.Util;

namespace DorleZa.ApplicationLogic.Invoices
{
    public class EmailBacklogHelper
    {
        private ISystemArguments _sysArgs;
        private DbTransaction _dbTrans;

        /// <summary>
        /// Maps each listed invoice type index to the Util.InvoiceType of the same name. Any other
        /// index gives None, which then becomes the type filter value in the queries below.
        /// </summary>
        public Util.InvoiceType get_InvoiceType(InvoiceType.InvoiceTypeIndex invoiceTypeId)
        {
            switch (invoiceTypeId)
            {
                case InvoiceType.InvoiceTypeIndex.GrowerPayment:
                    return Util.InvoiceType.GrowerPayment;
                case InvoiceType.InvoiceTypeIndex.SalesCredit:
                    return Util.InvoiceType.SalesCredit;
                case InvoiceType.InvoiceTypeIndex.RestockingFee:
                    return Util.InvoiceType.RestockingFee;
                case InvoiceType.InvoiceTypeIndex.FreightCharge:
                    return Util.InvoiceType.FreightCharge;
                case InvoiceType.InvoiceTypeIndex.SelfBilledPayment:
                    return Util.InvoiceType.SelfBilledPayment;
                case InvoiceType.InvoiceTypeIndex.StatementInvoice:
                    return Util.InvoiceType.StatementInvoice;
                case InvoiceType.InvoiceTypeIndex.LabourChargeInvoice:
                    return Util.InvoiceType.LabourChargeInvoice;
                case InvoiceType.InvoiceTypeIndex.LabourPayment:
                    return Util.InvoiceType.LabourPayment;
                default:
                    return Util.InvoiceType.None;
            }
        }

        public List<string> get_DestinationEmailByInvoice(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            var emailInfo = FetchInvoiceEmailingInfo(get_InvoiceType(invoiceTypeId), invoiceIds);
            // When the lookup finds no rows, an empty list is returned rather than null.
            if (emailInfo != null && emailInfo.Rows.Count > 0)
            {
                // Distinct uses the default string comparison, which is case-sensitive. An address
                // repeated exactly across several invoices collapses to one entry, but two
                // spellings differing only in letter case both stay.
                return emailInfo.AsEnumerable().Select(dr => dr.NzStr("Email")).Distinct().ToList();
            }
            return new List<string>();
        }

        /// <summary>
        /// Both values are kept for the helper's lifetime and passed to every registry lookup, view
        /// query and backlog delete, so they all share one transaction object.
        /// </summary>
        public EmailBacklogHelper(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        public DataTable FetchInvoiceEmailingInfo(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            return FetchInvoiceEmailingInfo(get_InvoiceType(invoiceTypeId), invoiceIds);
        }

        private DataTable FetchInvoiceEmailingInfo(Util.InvoiceType typeId, List<int> invoiceIds)
        {
            // The table starts without columns. The first Merge brings in the view's schema, and
            // later batches add their rows to it.
            DataTable emailInfo = new DataTable();
            foreach (var batch in invoiceIds.InBatches(500))
            {
                var filterArgs = new vw_EmailInvoices.FilterArguments();
                filterArgs.set_TypeId("=", (int)typeId);
                filterArgs.set_Ids("=", batch.ToList());
                // The registry flag is read again for each batch. It chooses between the
                // primary-despatch listing and the standard listing of the same view.
                if (Registry.AppReg(_sysArgs, _dbTrans).UsePrimaryDespatch)
                {
                    emailInfo.Merge(new vw_EmailInvoices(_sysArgs, _dbTrans).ListAsDataTablePrimaryDespatch(filterArgs));
                }
                else
                {
                    emailInfo.Merge(new vw_EmailInvoices(_sysArgs, _dbTrans).ListAsDataTable(filterArgs));
                }
            }
            return emailInfo;
        }

        public IMethodResult DeleteUnsentItems(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            try
            {
                // The type and Pending-status filters are set once and only the report-id filter
                // changes per batch, so backlog entries in any other status are left alone.
                var filterArgs = new EmailBacklog.FilterArguments();

                filterArgs.set_ReportTypeId("=", (int)get_InvoiceType(invoiceTypeId));
                filterArgs.set_EmailBacklogStatus("=", (int)EmailBacklog.Status.Pending);

                foreach (var batch in invoiceIds.InBatches(500))
                {
                    filterArgs.set_ReportIds("=", batch.ToList());
                    var emailBo = new EmailBacklog(this._sysArgs, _dbTrans);
                    // ThrowIfError turns a failed delete into a MethodResultException, whose
                    // result is returned below. Batches already deleted are not undone here; that
                    // rests with whoever owns the transaction.
                    emailBo.BulkDeleteRecordsByFilterArguments(filterArgs, true)
                        .ThrowIfError();
                }
            }
            catch (MethodResultException mre)
            {
                return mre.MethodResult;
            }
            catch (Exception ex)
            {
                // Any other exception is wrapped in a new MethodResult instead of reaching the
                // caller.
                return new MethodResult(ex);
            }

            return new MethodResult();
        }

    }
}
