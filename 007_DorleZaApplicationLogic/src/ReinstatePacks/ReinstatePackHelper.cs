/*
 * Restores a pallet and a set of written-off, deleted or returned packs to provisional status, all
 * inside one caller-supplied database transaction. ReinstatePallet records a pallet transaction,
 * then marks the pallet provisional, clears its deleted date and optionally moves it to a new
 * facility. It then calls ReinstatePacks and recalculates the write-off and pallet lines.
 * ReinstatePacks fetches the pack details and caches them in a lookup keyed by pack ID, which
 * CreatePackTransactions reads. It then handles each status group: it clears that status's records
 * and fields and moves the packs onto the destination pallet. ReinstatePallet and ReinstatePacks
 * report errors as failed method results instead of throwing.
 */
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using Torvovia.Core;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace DorleZa.ApplicationLogic.ReinstatePacks
{
    public class ReinstatePackHelper
    {
        private ISystemArguments _sysArgs;
        private DbTransaction _dbTrans;
        /// <summary>
        /// Pack detail rows keyed by pack ID. ReinstatePacks fills this before it calls
        /// CreatePackTransactions, which reads it and has no other source for the row data.
        /// </summary>
        private ILookup<int, DataRow> _packTransactionDetails;

        /// <summary>
        /// Zero keeps the current facility. Any other value is written to the pallet in
        /// ReinstatePallet and, through UpdateAdditionalProperties, to every pack reset by the
        /// three status-specific methods.
        /// </summary>
        public int NewFacilityId { get; set; }

        public ReinstatePackHelper(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        /// <summary>
        /// Creates a pallet transaction and then attempts re-create the packs onto the desitnation pallet. Recalculates write-offs and pallet lines.
        /// </summary>
        /// <param name="palletId">The pallet to re-instate.</param>
        /// <param name="packIds">The packs to reinstate onto the pallet.</param>
        public IMethodResult ReinstatePallet(int palletId, List<int> packIds)
        {
            try
            {
                var pallet = new Pallet(_sysArgs, _dbTrans);
                // ThrowIfError turns a failed open into a MethodResultException, which the first
                // catch below returns unchanged.
                pallet.OpenRecord(palletId).ThrowIfError();

                // This runs before the status and deleted date are changed, so the transaction row
                // copies the pallet's status as it was before reinstatement.
                CreatePalletTransaction(pallet);

                pallet.PalletStatusId = (int)DorleZaConstants.PalletStatusIndex.Provisional;
                pallet.DeletedDate = Constants.EmptyDateValue;

                // When NewFacilityId is zero, the pallet keeps its current facility.
                if (NewFacilityId != 0)
                {
                    pallet.FacilityId = NewFacilityId;
                }

                pallet.SaveRecord();

                // create pack transactions based on the original status and balance write-off and such based on target pallet
                IMethodResult result = ReinstatePacks(pallet, packIds);
                result.ThrowIfError("Error reinstating packs: " + result.ErrorMessage);

                // redo write-off info
                result = new Pallet(_sysArgs, _dbTrans).RecalculateWriteOffPalletLines(palletId, _dbTrans);
                result.ThrowIfError("Error deleting write off pallet lines: " + result.ErrorMessage);

                result = new Pallet(_sysArgs, _dbTrans).RecalculatePalletLines(palletId, _dbTrans);
                result.ThrowIfError("Error recalculating pallet lines: " + result.ErrorMessage);
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Reinstate packs onto a pallet
        /// </summary>
        /// <param name="destPallet">The pallet onto which the packs will be reinstated.</param>
        /// <param name="packIds">A list of pack identifiers to reinstate.</param>
        public IMethodResult ReinstatePacks(Pallet destPallet, List<int> packIds)
        {
            try
            {
                // A destination with an ID of zero or less is rejected before any pack data is
                // read.
                if ((int)destPallet.ID <= 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Failure, "Invalid destination pallet.");
                }

                var dtPacks = DataProvider.FetchPackTransactionDetails(_sysArgs, _dbTrans, packIds);
                // The lookup is built before the empty check so that CreatePackTransactions can
                // use it. A pack ID with several rows keeps all of them, but only the first is
                // read later.
                _packTransactionDetails = dtPacks.AsEnumerable().ToLookup(dr => dr.NzInt("PackID"));

                if (dtPacks == null || dtPacks.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Failure, "No transactional data to create.");
                }

                // Pack transactions are written first, so they record each pack's original status,
                // write-off value and reason for loss before the status groups below reset those
                // fields.
                CreatePackTransactions(packIds).ThrowIfError();

                // deal with the pack  states?
                var groupedData = dtPacks.AsEnumerable().GroupBy(dr => dr.NzInt("PackStatusID"));
                foreach (IGrouping<int, DataRow> groupedPacks in groupedData)
                {
                    List<int> packs = groupedPacks.Select(gr => gr.NzInt("PackID")).ToList();

                    switch (groupedPacks.Key)
                    {
                        case (int)DorleZaConstants.PackStatusIndex.WriteOff:
                            ReinstateWriteOffPacks(packs);
                            break;

                        case (int)DorleZaConstants.PackStatusIndex.Deleted:
                            ReinstateDeletedPacks(packs);
                            break;

                        case (int)DorleZaConstants.PackStatusIndex.Returned:
                            ReinstateReturnedPacks(packs);
                            break;

                        // Packs in any other status are neither reset nor moved onto the pallet.
                        default:
                            continue;
                    }

                    // then move them onto the target pallet ...
                    var packNumbers = groupedPacks.Select(dr => dr.NzStr("PackNumber")).ToList();

                    string message = string.Empty;
                    bool validateOverfillQuantity = true;
                    // MovePacksToPallet reports problems through the message parameter, not a
                    // return value. A non-empty message stops the loop, and groups moved earlier
                    // stay moved within the transaction.
                    destPallet.MovePacksToPallet(destPallet.LookupField, packNumbers, ref message, _dbTrans, null, false, false,
                                                 DorleZaConstants.TransTypeIndex.MovePacksOnScreen, ref validateOverfillQuantity);

                    if (!string.IsNullOrWhiteSpace(message))
                    {
                        return new MethodResult(IMethodResult.MethodResultStatus.Failure, message);
                    }
                }
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Removes the WriteOffPack records for these packs, then resets their loss reason,
        /// write-off value and status in a single bulk update.
        /// </summary>
        private void ReinstateWriteOffPacks(List<int> packIds)
        {
            IMethodResult result;
            // The deletes are filtered in batches built by InBatches(500). The later pack update
            // still receives the full list in one call.
            foreach (var packIdGroup in packIds.InBatches(500))
            {
                var args = new WriteOffPack.FilterArguments();
                args.set_PackIds("=", packIdGroup.ToList());
                result = new WriteOffPack(_sysArgs, _dbTrans).BulkDeleteRecordsByFilterArguments(args, false);
                // A failed batch throws. The MethodResultException propagates to ReinstatePacks,
                // which returns it as the result.
                result.ThrowIfError("Error deleting write of packs: " + result.ErrorMessage);
            }

            var fieldsToUpdate = new List<BulkUpdateField>();
            fieldsToUpdate.Add(new BulkUpdateField("ReasonForLossID", -1));
            fieldsToUpdate.Add(new BulkUpdateField("WriteOffValue", 0.00));
            // Reason -1 and a zero write-off value are stored together with provisional status,
            // replacing the write-off data that CreatePackTransactions has already recorded.
            fieldsToUpdate.Add(new BulkUpdateField("PackStatusID", PackStatus.PackStatusIndex.Provisional));
            UpdateAdditionalProperties(fieldsToUpdate);

            result = new Pack(_sysArgs, _dbTrans).BulkUpdateFields(packIds, true, fieldsToUpdate.ToArray());
            result.ThrowIfError("Error updating packs: " + result.ErrorMessage);
        }

        /// <summary>
        /// Adds a FacilityId field only when NewFacilityId is non-zero. The caller's list is
        /// changed in place.
        /// </summary>
        private void UpdateAdditionalProperties(List<BulkUpdateField> updateFields)
        {
            if (NewFacilityId != 0)
            {
                updateFields.Add(new BulkUpdateField("FacilityId", NewFacilityId));
            }
        }

        /// <summary>
        /// Removes the DeletedPack records for these packs, then sets them provisional, clears the
        /// reason for loss and resets DeletedDate to the empty date value.
        /// </summary>
        private void ReinstateDeletedPacks(List<int> packIds)
        {
            IMethodResult result;
            foreach (var packIdGroup in packIds.InBatches(500))
            {
                var args = new DeletedPack.FilterArguments();
                args.set_PackIds("=", packIdGroup.ToList());
                result = new DeletedPack(_sysArgs, _dbTrans).BulkDeleteRecordsByFilterArguments(args, true);
                result.ThrowIfError("Error deleting deleted pack records: " + result.ErrorMessage);
            }

            var fieldsToUpdate = new List<BulkUpdateField>();
            fieldsToUpdate.Add(new BulkUpdateField("PackStatusID", PackStatus.PackStatusIndex.Provisional));
            fieldsToUpdate.Add(new BulkUpdateField("ReasonForLossID", -1));
            fieldsToUpdate.Add(new BulkUpdateField("DeletedDate", Constants.EmptyDateValue));
            UpdateAdditionalProperties(fieldsToUpdate);

            result = new Pack(_sysArgs, _dbTrans).BulkUpdateFields(packIds, true, fieldsToUpdate.ToArray());
            result.ThrowIfError("Error updating packs: " + result.ErrorMessage);
        }

        /// <summary>
        /// Returned packs have no status-specific records removed here. Only the same pack fields
        /// as for deleted packs are reset.
        /// </summary>
        private void ReinstateReturnedPacks(List<int> packIds)
        {
            IMethodResult result;
            var fieldsToUpdate = new List<BulkUpdateField>();
            fieldsToUpdate.Add(new BulkUpdateField("PackStatusID", PackStatus.PackStatusIndex.Provisional));
            fieldsToUpdate.Add(new BulkUpdateField("ReasonForLossID", -1));
            fieldsToUpdate.Add(new BulkUpdateField("DeletedDate", Constants.EmptyDateValue));
            UpdateAdditionalProperties(fieldsToUpdate);

            result = new Pack(_sysArgs, _dbTrans).BulkUpdateFields(packIds, true, fieldsToUpdate.ToArray());
            result.ThrowIfError("Error updating packs: " + result.ErrorMessage);
        }

        /// <summary>
        /// Writes one ReinstatePalletsOnScreen transaction holding a TransPallet row that copies
        /// the pallet's ID, lookup, status, type and mixed-material flag. A failed AddRow throws
        /// instead of returning a result.
        /// </summary>
        public void CreatePalletTransaction(Pallet pallet)
        {
            var tm = new TransactionManager(_sysArgs, _dbTrans);
            TransHeader transHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReinstatePalletsOnScreen,
                                                            string.Empty);

            var tmpo = new TransactionManagerProcessObjects(_sysArgs, _dbTrans, transHeader);
            // Object events are switched off for the bulk-inserted transaction rows.
            tmpo.InitBulkInserting(new BulkInsertHelper.Options() { EnableObjectEvents = false });

            var transPallet = new TransPallet(_sysArgs, _dbTrans);
            tmpo.BulkInsertHelper.Add(transPallet);

            transPallet.PalletId = (int)pallet.ID;
            transPallet.LookupField = pallet.LookupField;
            transPallet.PalletStatusId = pallet.PalletStatusId;
            transPallet.PalletTypeId = pallet.PalletTypeId;
            transPallet.AllowMixedMaterial = pallet.AllowMixedMaterial;

            // The row is filled after the object is registered with the bulk insert helper and
            // before AddRow queues it. Process then writes it under the header.
            tmpo.BulkInsertHelper.AddRow(transPallet, false).ThrowIfError();

            tm.Process(tmpo);
        }

        /// <summary>
        /// Writes one ReinstatePacksOnScreen transaction with a TransPack row per requested pack,
        /// using the cached detail rows. Exceptions are returned as failed results.
        /// </summary>
        private IMethodResult CreatePackTransactions(List<int> packIds)
        {
            try
            {
                var tm = new TransactionManager(_sysArgs, _dbTrans);
                TransHeader transHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReinstatePacksOnScreen,
                                                                string.Empty);

                var tmpo = new TransactionManagerProcessObjects(_sysArgs, _dbTrans, transHeader);
                tmpo.InitBulkInserting(new BulkInsertHelper.Options() { EnableObjectEvents = false });

                var transPack = new TransPack(_sysArgs, _dbTrans);
                tmpo.BulkInsertHelper.Add(transPack);

                // IDs with no fetched detail row are skipped. An ID listed twice in packIds adds
                // two rows.
                foreach (int packId in packIds)
                {
                    if (!_packTransactionDetails.Contains(packId)) { continue; }
                    var dataRow = _packTransactionDetails[packId].First();

                    // The same TransPack object is reused. AddNew starts each row, and the values
                    // set after it are queued by AddRow.
                    transPack.AddNew();
                    transPack.PackId = packId;
                    transPack.LookupField = dataRow.NzStr("PackNumber");
                    transPack.PackStatusId = dataRow.NzInt("PackStatusID");
                    transPack.ProductId = dataRow.NzInt("ProductID");
                    transPack.WriteOffValue = dataRow.NzDec("WriteOffValue");

                    transPack.ReasonForLossId = dataRow.NzInt("ReasonForLossID");
                    tmpo.BulkInsertHelper.AddRow(transPack, false).ThrowIfError();
                }
                // Process runs once, after every row has been queued.
                tm.Process(tmpo);
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }
    }
}
