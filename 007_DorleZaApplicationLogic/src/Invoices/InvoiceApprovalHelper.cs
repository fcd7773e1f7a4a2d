/*
 * Records, removes and queries approvals of invoices of one invoice type, using the type's
 * InvoiceConfiguration to decide whether approval applies. ApproveInvoices first revokes existing
 * approvals for the ids, which also deletes unsent e-mail backlog items. It then bulk-inserts one
 * approval row per non-zero id, with the current user and one shared timestamp. Methods that
 * filter by lists of ids split the list into batches to stay under SQL Server's limit of 2100
 * parameters per statement. Every business object and helper here is built with the system
 * arguments and transaction given to the constructor.
 */
#region

using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Dapper;
using DorleZa.BusinessObjects;
using DorleZa.Models.Notifications;
using Torvovia.Core;
using Torvovia.Interfaces;

#endregion

namespace DorleZa.ApplicationLogic.Invoices
{
    public class InvoiceApprovalHelper
    {
        #region Fields

        private DbTransaction _dbTrans;

        private ISystemArguments _sysArgs;

        #endregion

        #region Constructors

        public InvoiceApprovalHelper(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Returns Ok at once for an empty list. Errors raised through ThrowIfError come back as
        /// the MethodResult carried by the exception, and any other exception is wrapped in a new
        /// MethodResult, so failures are reported rather than thrown.
        /// </summary>
        public IMethodResult ApproveInvoices(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            try
            {
                if (invoiceIds.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Ok); //Nothing to do
                }

                // Clear out previous approvals:
                RevokeApproval(invoiceTypeId, invoiceIds).ThrowIfError();

                // The timestamp is taken once before the loop, so every row written by this call
                // carries the same DateApproved.
                var dateApproved = DateTime.Now;
                var invoiceApproval = new InvoiceApproval(_sysArgs, _dbTrans);
                // A single InvoiceApproval object is reused. Each AddNew starts a new row, AddRow
                // hands it to the helper, and the rows are submitted together by PerformBulkInsert
                // after the loop.
                var bulkInsertHelper = new BulkInsertHelper(_sysArgs, _dbTrans, new BulkInsertHelper.Options { EnableObjectEvents = true });

                bulkInsertHelper.Add(invoiceApproval); //Ensure the invoice approval BO events are run before being bulk-inserted

                foreach (var invoiceId in invoiceIds)
                {
                    if (invoiceId == 0)
                    {
                        continue; //Zero invoice will prevent bulk update
                    }

                    invoiceApproval.AddNew();

                    invoiceApproval.AppUserId = Convert.ToInt32(_sysArgs.AppUserId);
                    invoiceApproval.InvoiceTypeId = (int)invoiceTypeId;
                    invoiceApproval.InvoiceId = invoiceId;
                    invoiceApproval.DateApproved = dateApproved;

                    bulkInsertHelper.AddRow(invoiceApproval).ThrowIfError();
                }

                bulkInsertHelper.PerformBulkInsert().ThrowIfError();
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        /// <summary>
        /// Deletes approvals for the type and ids in batches of 1000. One filter is reused, and its
        /// id list is replaced on each pass. For 2500 ids the batches are 1000, 1000 and 500,
        /// giving three bulk deletes. Unsent backlog items for all the ids are then removed in one
        /// call. An empty list runs no delete but still reaches the backlog cleanup.
        /// </summary>
        public IMethodResult RevokeApproval(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            try
            {
                var fargs = new InvoiceApproval.FilterArguments();
                fargs.set_InvoiceTypeId("=", (int)invoiceTypeId);

                //Avoid SQL error "Cannot have more than 2100 parameters"
                foreach (var batch in invoiceIds.InBatches(1000))
                {
                    fargs.set_InvoiceIds("=", batch.ToList());

                    new InvoiceApproval(_sysArgs, _dbTrans).BulkDeleteRecordsByFilterArguments(fargs).ThrowIfError();
                }

                new EmailBacklogHelper(_sysArgs, _dbTrans).DeleteUnsentItems(invoiceTypeId, invoiceIds).ThrowIfError();
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Ok);
        }

        /// <summary>
        /// Returns the configuration object even when no record matches the type. Callers check its
        /// ID, as IsApproveByFinalisationAllowed does, to tell whether one was found.
        /// </summary>
        public InvoiceConfiguration FetchInvoiceConfiguration(InvoiceType.InvoiceTypeIndex invoiceTypeId)
        {
            var configuration = new InvoiceConfiguration(_sysArgs, _dbTrans);

            var fargs = new InvoiceConfiguration.FilterArguments();
            fargs.set_InvoiceTypeId("=", (int)invoiceTypeId);

            configuration.OpenRecordByFilterArguments(fargs);

            return configuration;
        }

        /// <summary>
        /// True only when a configuration for the type was loaded with a positive ID and has
        /// AllowApprovalFromFinalisation set.
        /// </summary>
        public bool IsApproveByFinalisationAllowed(InvoiceType.InvoiceTypeIndex invoiceTypeId)
        {
            var config = FetchInvoiceConfiguration(invoiceTypeId);

            return config != null &&
                   Convert.ToInt32(config.ID) > 0 &&
                   config.AllowApprovalFromFinalisation;
        }

        /// <summary>
        /// Queries in batches of 800 ids, fetching only the InvoiceId column, and merges each batch
        /// into one table. Distinct makes an id with several approval rows appear once. Ids with no
        /// approval are left out.
        /// </summary>
        public List<int> FilterToApprovedInvoiceIds(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            var invoiceApproval = new InvoiceApproval(_sysArgs, _dbTrans);
            var dtInvoiceApprovals = new DataTable();

            //avoid SQL error "Cannot have more than 2100 parameters"
            foreach (var batch in invoiceIds.InBatches(800))
            {
                var fargs = new InvoiceApproval.FilterArguments();
                fargs.set_InvoiceTypeId("=", (int)invoiceTypeId);
                fargs.set_InvoiceIds("=", batch.ToList());

                dtInvoiceApprovals.Merge(
                    (DataTable)invoiceApproval.FetchListWithProperties(fargs, new[] {"InvoiceId"}));
            }

            return dtInvoiceApprovals.AsEnumerable().Select(dr => dr.NzInt("InvoiceId")).Distinct().ToList();
        }

        /// <summary>
        /// Returns false when the type has no configuration. Otherwise it counts approval rows for
        /// the ids in batches of 800 and compares the count with the list length. Rows are counted,
        /// not distinct ids. For example, ids [5, 5] with one approval row for 5 give 1 &lt; 2, so
        /// the result is false. An empty list gives 0 &gt;= 0, which is true.
        /// </summary>
        public bool CheckAllInvoicesApproved(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            var configFargs = new InvoiceConfiguration.FilterArguments();
            configFargs.set_InvoiceTypeId("=", (int)invoiceTypeId);
            if (!new InvoiceConfiguration(_sysArgs, _dbTrans).RecordExists(configFargs))
            {
                return false;
            }

            var invoiceApproval = new InvoiceApproval(_sysArgs, _dbTrans);
            var fargs = new InvoiceApproval.FilterArguments();
            fargs.set_InvoiceTypeId("=", (int)invoiceTypeId);

            var countApproved = 0;

            //avoid SQL error "Cannot have more than 2100 parameters"
            foreach (var batch in invoiceIds.InBatches(800))
            {
                fargs.set_InvoiceIds("=", batch.ToList());

                var dtInvoiceApprovals = (DataTable)invoiceApproval.FetchListWithProperties(fargs);

                countApproved += dtInvoiceApprovals.AsEnumerable().Count();
            }

            return countApproved >= invoiceIds.Count;
        }

        /// <summary>
        /// Unlike CheckAllInvoicesApproved, a type with no configuration gives true here. Otherwise
        /// the result is whether an approval row exists for this exact id.
        /// </summary>
        public bool IsInvoiceApproved(InvoiceType.InvoiceTypeIndex invoiceTypeId, int invoiceId)
        {
            //Ignore if approval not used with this invoice type
            var configFargs = new InvoiceConfiguration.FilterArguments();
            configFargs.set_InvoiceTypeId("=", (int)invoiceTypeId);
            if (!new InvoiceConfiguration(_sysArgs, _dbTrans).RecordExists(configFargs))
            {
                return true;
            }

            var invoiceApproval = new InvoiceApproval(_sysArgs, _dbTrans);
            var fargs = new InvoiceApproval.FilterArguments();
            fargs.set_InvoiceTypeId("=", (int)invoiceTypeId);
            fargs.set_InvoiceId("=", invoiceId);

            return invoiceApproval.RecordExists(fargs);
        }

        #endregion

        #region Notifications

        /// <summary>
        /// Copies BypassEmailDialog and AutoEmail from the type's configuration, and passes on the
        /// shared arguments, transaction and ids.
        /// </summary>
        public InvoiceApprovedNotification CreateNotification(InvoiceType.InvoiceTypeIndex invoiceTypeId, List<int> invoiceIds)
        {
            var config = FetchInvoiceConfiguration(invoiceTypeId);

            return new InvoiceApprovedNotification
            {
                SysArgs = _sysArgs,
                DbTransaction = _dbTrans,
                InvoiceTypeId = (int)invoiceTypeId,
                InvoiceIds = invoiceIds,
                ByPassEmailDialog = config.BypassEmailDialog,
                AutoEmail = config.AutoEmail
            };
        }

        #endregion
    }
}
