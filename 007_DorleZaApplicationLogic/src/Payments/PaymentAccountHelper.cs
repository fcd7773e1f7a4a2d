/*
 * Assigns each pack a payment account and writes the chosen account id into the pack records. Each
 * pack row, holding pack, season and supplier ids, is matched against the characteristic mappings
 * of payment accounts. Callers can start from inwards receipt ids, from pack ids, or from a
 * PackReceiptedNotification when the registry enables payment accounts; each route builds a table
 * of pack rows and hands it to the private allocation overload. There every row is matched before
 * any bulk update runs, so a pack with no matching account throws before any pack is changed, and
 * the exception comes back inside a MethodResult.
 */
using Dapper;
using Torvovia.Core;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.ApplicationLogic.Costs;
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using DorleZa.Models.Notifications;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.Payments
{
    public class PaymentAccountHelper : INotificationHandler<PackReceiptedNotification>
    {
        /// <summary>
        /// Finds the packs linked to the given inwards receipts in one query and allocates them.
        /// When trans is null, that same null is passed to every query and update.
        /// </summary>
        public static IMethodResult AllocateReceiptedPacksToPaymentAccount(ISystemArguments sysArgs, IEnumerable<int> inwardsReceiptIds, DbTransaction trans = null)
        {
            var filterTable = FetchPackCharacteristicsTable(sysArgs, inwardsReceiptIds.ToList(), trans);
            return AllocateReceiptedPacksToPaymentAccount(sysArgs, trans, filterTable);
        }

        /// <summary>
        /// Pack-id entry point, used by the notification handler below. The pack rows are fetched
        /// in batches before allocation.
        /// </summary>
        public static IMethodResult AllocateReceiptedPacksToPaymentAccount(ISystemArguments sysArgs, DbTransaction dbTrans, List<int> packIds)
        {
            var filterTable = new DataTable();
            filterTable = FetchPackCharacteristicsTableByPackIds(sysArgs, packIds, dbTrans);
            return AllocateReceiptedPacksToPaymentAccount(sysArgs, dbTrans, filterTable);
        }

        private static IMethodResult AllocateReceiptedPacksToPaymentAccount(ISystemArguments sysArgs, DbTransaction dbTrans, DataTable filterTable)
        {
            try
            {
                // I'm fetching the CharacteristicMapping records here
                // as we need to use OperationalCostCharacteristicComparer.NumberOfMatchingPropertyValues.
                var mappings = CharacteristicMapping.FetchList(new PaymentAccount(sysArgs, dbTrans), 0);
                // One comparer and one mapping list serve every pack row, so the mappings are
                // loaded once per call rather than once per pack.
                var comparer = new OperationalCostCharacteristicComparer();
                
                // Create a List of IDs for each PaymentAccounts we need to update
                var updateRecords = new Dictionary<int, List<int>>();

                // Match each Pack record to a PaymentAccountId
                foreach (DataRow packRow in filterTable.Rows)
                {
                    // A pack with no match throws here, so the update loop below is never reached
                    // and no pack in this call is updated.
                    var paymentAccountId = FindBestMatchingPaymentAccountId(comparer, mappings, packRow);

                    if (!updateRecords.ContainsKey(paymentAccountId))
                    {
                        updateRecords.Add(paymentAccountId, new List<int>());
                    }

                    // Only positive account ids collect packs. A non-positive MappingObjectId
                    // still adds a key, but its list stays empty.
                    if (paymentAccountId > 0)
                    {
                        updateRecords[paymentAccountId].Add(packRow.NzInt("PackId"));
                    }
                }

                // For each PaymentAccountId found, update the Pack record in DB.
                foreach (var paymentAccountId in updateRecords.Keys)
                {
                    var updateField = new BulkUpdateField("PaymentAccountId", paymentAccountId);

                    // Distinct removes a pack id that appears in several rows, so each pack is
                    // written once per account.
                    foreach (var batch in updateRecords[paymentAccountId].Distinct().InBatches(500))
                    {
                        var filterArgs = new Pack.FilterArguments();
                        filterArgs.set_Ids("=", batch.ToList());

                        var packBo = new Pack(sysArgs, dbTrans);
                        // ThrowIfError turns a failed bulk update into an exception for the catch
                        // below. Batches and accounts already written are not rolled back here.
                        packBo.BulkUpdateFields(filterArgs, true, updateField)
                            .ThrowIfError();
                    }
                }
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Returns the MappingObjectId of the mapping with the highest positive match count. Ties
        /// keep the earliest mapping because the test is a strict greater-than: match counts 1, 3
        /// and 3 across three mappings select the second.
        /// </summary>
        public static int FindBestMatchingPaymentAccountId(OperationalCostCharacteristicComparer comparer, List<CharacteristicMapping> mappings, DataRow row)
        {
            // If a matching payment account is found, We will use the ID here
            CharacteristicMapping bestMatch = null;
            var numMatches = 0;

            // For each CharacteristicMapping of the selected PaymentAccount
            // Count the number of matches in the values stored in that mapping and the selected orchard pallet details
            // The CharacteristicMapping with the most matches is the best match for the selected orchard pallet.
            foreach (var mapping in mappings)
            {
                var matches = comparer.NumberOfMatchingPropertyValues(row, mapping);

                if (matches > numMatches)
                {
                    numMatches = matches;
                    bestMatch = mapping;
                }
            }

            // If no matching Payment Account is found, prevent the Inwards receipt from being saved
            if (numMatches == 0 || bestMatch == null)
            {
                throw new ApplicationException("Cannot receive product. There is no Payment Account set up for this supplier. Please create a payment account first and try again." );
            }

            return bestMatch.MappingObjectId;
        }

        /// <summary>
        /// The inner joins keep only packs that have a pallet, planting, supplier module, supplier,
        /// season and receipt link. Packs missing any of these produce no row, so they are neither
        /// allocated nor reported as unmatched.
        /// </summary>
        private static DataTable FetchPackCharacteristicsTable(ISystemArguments sysArgs, List<int> inwardsReceiptIds, DbTransaction trans = null)
        {
            const string sql = @"
                SELECT
                    Pack.PackID,
                    Season.SeasonId,
                    Supplier.SupplierId
                FROM
                    Pallet
                    INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID
                    INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId
                    INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                    INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId
                    INNER JOIN Season ON Planting.SeasonId = Season.SeasonId
                    INNER JOIN InwardsReceiptPack ON Pack.PackId = InwardsReceiptPack.PackId
            ";

            const string groupBy = @"
                GROUP BY
                    Pack.PackID,
                    Season.SeasonId,
                    Supplier.SupplierId
            ";

            var filterArgs = new InwardsReceiptPack.FilterArguments();
            filterArgs.set_InwardsReceiptIds("=", inwardsReceiptIds);
            filterArgs.MergeFilterParameters((new Pack.FilterArguments()).FilterParameters);

            // The GROUP BY collapses the repeated rows that a pack linked to several receipts
            // would give into one row per pack, season and supplier.
            using (var command = Data.CreateCommand(sysArgs, trans, filterArgs, sql, Data.CreateWhereFromArrayList(filterArgs), string.Empty, groupBy))
            {
                return Data.ExecuteDataTable(sysArgs, trans, command);
            }
        }

        private static DataTable FetchPackCharacteristicsTableByPackIds(ISystemArguments sysArgs, List<int> packIds, DbTransaction trans = null)
        {
            // Uses the same columns as the receipt query but without the InwardsReceiptPack join,
            // so packs are found whether or not they have a receipt link.
            const string sql = @"
                SELECT
                    Pack.PackID,
                    Season.SeasonId,
                    Supplier.SupplierId
                FROM
                    Pallet
                    INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID
                    INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId
                    INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                    INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId
                    INNER JOIN Season ON Planting.SeasonId = Season.SeasonId
            ";

            const string groupBy = @"
                GROUP BY
                    Pack.PackID,
                    Season.SeasonId,
                    Supplier.SupplierId
            ";

            var filterTable = new DataTable();

            // We need to query the Database in batches of 1500 IDs because of SQL Server's hard limit
            // to a maximum of 2100 parameters in an SQL Query. There will be 3-4 parameters for each Pack Id
            // in our query, so that's around 1500 IDs per query.
            foreach (var batch in packIds.InBatches(1500))
            {
                var filterArgs = new Pack.FilterArguments();
                filterArgs.set_Ids("=", batch.ToList());

                using (var command = Data.CreateCommand(sysArgs, trans, filterArgs, sql, Data.CreateWhereFromArrayList(filterArgs), string.Empty, groupBy))
                {
                    // Each batch's rows are merged into one table, and the first merge supplies
                    // the column schema.
                    filterTable.Merge(Data.ExecuteDataTable(sysArgs, trans, command));
                }
            }

            return filterTable;
        }

        IMethodResult INotificationHandler<PackReceiptedNotification>.Handle(PackReceiptedNotification notification)
        {
            var regBo = Registry.AppReg(notification.SysArgs);

            // With payment accounts disabled, the notification succeeds without reading or
            // changing any pack.
            if (!regBo.UsePaymentAccounts)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Success);
            }
           
            // Dapper's AsList supplies the List<int> that the pack-id overload requires.
            return AllocateReceiptedPacksToPaymentAccount(notification.SysArgs, notification.DbTrans, notification.PackIds.AsList());
        }
    }
}
