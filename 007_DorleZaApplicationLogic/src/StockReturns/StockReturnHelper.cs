/*
 * Returns stock against an inwards receipt, pallet by pallet, inside one database transaction.
 * ReturnInwardsPallets checks each pallet's status and facility, then takes one of three paths. A
 * partial return moves the listed packs onto a new dock-door pallet through
 * CreatePartialReturnInwardsPallet. A pallet already at ReturnedDockDoor has its packs reinstated
 * through UnReturnStock. A full return writes pallet and pack transactions that mark both as
 * returned at the dock door. When packaging usage is used or tracked, the receipt's packaging
 * summary is then refreshed, and any exception rolls back, drops the object-event cache and
 * reports through errMsg.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Torvovia.Core;
using Torvovia.Interfaces;
using DorleZa.Interfaces;
using DorleZa.BusinessObjects;
using System.Data.Common;
using DorleZa.RegistryWrappers;
using DorleZa.ApplicationLogic.ReinstatePacks;
using Dapper;
using DorleZa.DapperObjects;

namespace DorleZa.ApplicationLogic.StockReturns
{
    public class StockReturnHelper
    {
        private ISystemArguments _sysArgs;

        public StockReturnHelper(ISystemArguments sysArgs)
        {
            this._sysArgs = sysArgs;
        }

        /// <summary>
        /// palletPackIds maps each pallet id to the pack ids returned from it. The method returns
        /// true only after the commit that follows the last pallet. Otherwise it returns false with
        /// errMsg set, and the helpers are handed the same transaction that is rolled back.
        /// </summary>
        public bool ReturnInwardsPallets(Dictionary<int, IEnumerable<int>> palletPackIds, int receiptId, int receiptFacilityId, DorleZaConstants.TransTypeIndex transType, ref string errMsg)
        {
            DbConnection conn = null;
            DbTransaction trans = null;

            var appReg = Registry.AppReg(_sysArgs);

            // Registry flags are read once before the loop. UseBulkMethods is copied into the
            // TransactionManager, and the two packaging flags decide whether the summary step at
            // the end of each pallet runs.
            bool prevUsePackagingUsage = appReg.UsePackagingUsage;
            bool prevTrackPackagingUsage = appReg.TrackPackagingUsage;
            bool prevUseBulkMethods = appReg.UseBulkMethods;

            try
            {
                conn = _sysArgs.Db.CreateConnection();
                conn.Open();
                trans = conn.BeginTransaction();
                
                // Object events are cached from here on. They are committed with
                // CacheObjectTypeCommit only after the database commit and dropped with CacheDrop
                // on failure.
                _sysArgs.ObjectEvents.CacheStart();

                var trMan = new TransactionManager(_sysArgs, trans)
                {
                    UseBulkMethods = prevUseBulkMethods
                };

                IMethodResult methodRes;
                
                // One header of the caller's transType is created before the loop and is shared by
                // the full-return branch of every pallet.
                TransHeader transDetailHeader = trMan.CreateTransHeader(transType, "");
           
                int pcount;

                bool hasMissingPacks = false;
                int newPalletId = 0;
                string newPalletNumber = string.Empty;

                var pallet = new Pallet(_sysArgs, trans);
                bool dockDoorReturn = false;
                int nzPackagingSummaryPalletId = 0;
                foreach (var pPMap in palletPackIds)
                {
                    hasMissingPacks = false;
                    dockDoorReturn = false;
                    nzPackagingSummaryPalletId = 0;
                    methodRes = pallet.OpenRecord(pPMap.Key);
                    if (methodRes.Result != IMethodResult.MethodResultStatus.Successful)
                        throw new Exception(methodRes.ErrorMessage);

                    var palletFacility = pallet.FacilityId;
                    var palletType = pallet.PalletTypeId;

                    pcount = pallet.Packs.Count;

                    var returnPacks = pPMap.Value;

                    // A pallet counts as a partial return when fewer packs are listed than it
                    // holds. For example, 4 listed packs from a pallet of 10 sets hasMissingPacks.
                    if (returnPacks.Count() < pcount)
                        hasMissingPacks = true;

                    // Only pallets already at ReturnedDockDoor or still Instore are accepted, and
                    // any other status aborts the whole call.
                    if (pallet.PalletStatusId == (int)PalletStatus.PalletStatusIndex.ReturnedDockDoor)
                    {
                        dockDoorReturn = true;
                    }
                    else if (pallet.PalletStatusId != (int)PalletStatus.PalletStatusIndex.Instore)
                        throw new Exception("Pallet: " + pallet.LookupField + " must be instore to return.");

                    // A ReturnedDockDoor pallet with facility -1 passes. Otherwise the pallet's
                    // facility must equal receiptFacilityId, so a pallet at facility 7 passes only
                    // for a receipt at facility 7.
                    if (!((palletFacility == -1 && dockDoorReturn) || (palletFacility == receiptFacilityId)))
                        throw new Exception("Pallet: " + pallet.LookupField + " must be at the correct facility to be returned.");

                    //Stock is returned from a partial customer load
                    if (hasMissingPacks && dockDoorReturn == false)
                    {
                        // A partial return from an Instore pallet goes onto a new pallet. A false
                        // result becomes an exception so the outer catch rolls everything back.
                        if (!CreatePartialReturnInwardsPallet(ref newPalletNumber, ref newPalletId, receiptId, pPMap.Key, returnPacks, palletFacility, palletType, ref errMsg, trans, receiptFacilityId))
                            throw new ApplicationException(errMsg);
                    }
                    else if (dockDoorReturn)
                    {
                        // For a dock-door pallet, UnReturnStock reinstates the listed packs. It
                        // also outputs the pallet id whose packaging summary is refreshed below.
                        if (!UnReturnStock(returnPacks, receiptId, ref errMsg, trans, receiptFacilityId, ref nzPackagingSummaryPalletId))
                            throw new ApplicationException(errMsg);
                    }
                    else 
                    {
                        //UPDATE PALLET RECORD IN Pallet TRANS
                        var transPallet = transDetailHeader.CreateTransPallet();
                        // In a full return the pallet keeps its id but is recorded as
                        // ReturnedDockDoor at the dock-door facility against this receipt.
                        transPallet.PalletId = (int)pallet.ID;
                        transPallet.LookupField = pallet.LookupField;
                        transPallet.FullPalletNumber = pallet.FullPalletNumber;
                        transPallet.PalletStatusId = (int)PalletStatus.PalletStatusIndex.ReturnedDockDoor;
                        transPallet.FacilityId = (int)Facility.DockdoorFacilityIndex.Dockdoor;
                        transPallet.InwardsReceiptId = receiptId;

                        //DEFINE TRANSDETAILS HEADERS
                        TransHeader transDetailHeaderPack = trMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReturnInwardsPack, "");
                        
                        foreach (var packId in returnPacks)
                        {
                            var pack = new Pack(_sysArgs);
                            var packFa = new Pack.FilterArguments();
                            packFa.set_Id("=", packId);
                            IEnumerable<string> packProperties = new List<string> { "PackID", "PackNumber", "PackStatusID" };
                            // Each pack is opened with only three properties and must be Instore.
                            // It is then recorded as Returned on its existing pallet at the dock
                            // door.
                            methodRes = pack.OpenRecordWithProperties(packFa, packProperties);
                            if (methodRes.Result != IMethodResult.MethodResultStatus.Successful)
                            {
                                errMsg = "Unable to open Pack record with ID " + packId.ToString() + " " + methodRes.ErrorMessage;
                                throw new ApplicationException(errMsg);
                            }
                            if (pack.PackStatusId != (int)PackStatus.PackStatusIndex.Instore)
                            {
                                errMsg = "Pack: " + pack.LookupField + " must be instore to be returned.";
                                throw new ApplicationException(errMsg);
                            }
                            //UPDATE PACK RECORD IN PackTrans
                            var transPack = transDetailHeaderPack.CreateTransPack();
                            transPack.PackId = (int)pack.ID;
                            transPack.LookupField = pack.LookupField;
                            transPack.PackStatusId = (int)PackStatus.PackStatusIndex.Returned;
                            transPack.PalletId = pPMap.Key;
                            transPack.InwardsReceiptId = receiptId;
                            transPack.FacilityId = (int)Facility.DockdoorFacilityIndex.Dockdoor;
                        }
                        //PROCESS PALLET TRANS****************************************
                        if (!hasMissingPacks)
                        {
                            // The pallet header is processed before the pack header.
                            var headerProcessObjects = new TransactionManagerProcessObjects(_sysArgs, trans, transDetailHeader);
                            trMan.Process(headerProcessObjects);

                            var packProcessObjects = new TransactionManagerProcessObjects(_sysArgs, trans, transDetailHeaderPack);
                            trMan.Process(packProcessObjects);
                        }
                    }
                    
                    // The summary targets the pallet id from UnReturnStock when one was set.
                    // Otherwise it uses newPalletId for a partial return or the original pallet
                    // for a full return.
                    if (prevUsePackagingUsage || prevTrackPackagingUsage)
                    {
                        var fa = new Pallet.FilterArguments();
                        if (hasMissingPacks)
                            fa.set_Id("=", nzPackagingSummaryPalletId > 0 ? nzPackagingSummaryPalletId : newPalletId);
                        else
                            fa.set_Id("=", nzPackagingSummaryPalletId > 0 ? nzPackagingSummaryPalletId : pPMap.Key);
                        
                        var dt = pallet.FetchDataForReceiptTransaction(fa);
                        var ir = new InwardsReceipt(_sysArgs);

                        // The second argument is true except for dock-door returns, and a failed
                        // update aborts the whole call.
                        methodRes = ir.UpdatePalletPackagingSummary(receiptId, !dockDoorReturn, dt, receiptFacilityId, null, true);

                        if (methodRes.Result != IMethodResult.MethodResultStatus.Successful)
                        {
                            errMsg = methodRes.ErrorMessage;
                            throw new ApplicationException(errMsg);
                        }
                    }
                }
                
                if (trans != null)
                    trans.Commit();

                // The cached object events are committed only after the database commit has
                // succeeded for every pallet.
                _sysArgs.ObjectEvents.CacheObjectTypeCommit();

                return true;
            }
            catch (Exception ex)
            {
                if (trans != null)
                    trans.Rollback();

                _sysArgs.ObjectEvents.CacheDrop();

                errMsg = ex.Message;

                return false;
            }
            finally
            {
                // The connection is closed on both the success and the failure path.
                if (conn != null)
                    conn.Close();
            }
        }

        /// <summary>
        /// Reverses a dock-door return by finding each pack's source pallet. Packs still on a
        /// partly shipped source pallet are split off onto a new return pallet, and the listed
        /// packs are then reinstated through ReinstatePackHelper. packagingSummaryPalletId ends as
        /// the id of the last source pallet grouped. With an empty pack list dt stays null and
        /// AsEnumerable throws, so the method returns false.
        /// </summary>
        private bool UnReturnStock(IEnumerable<int> packsToUnreturn, int receiptId, ref string errmsg, DbTransaction tran, int receiptFacilityId, ref int packagingSummaryPalletId)
        {
            try
            {
                DataTable dt = null;

                var sourcePallet = new Pallet(_sysArgs, tran);
                int newPalletId = 0;
                string newPalletNumber = "";

                var pack = new Pack(_sysArgs, tran);
                foreach (var packId in packsToUnreturn)
                {
                    pack.OpenRecord(packId);

                    // Each pack's source pallet rows are merged into one table so the packs can be
                    // grouped by source pallet number below.
                    var packSourceRows = QuerySourcePallet(packId, tran);
                    if (dt == null)
                        dt = packSourceRows;
                    else
                        dt.Merge(packSourceRows);
                }

                var palletPacks = dt.AsEnumerable().GroupBy(dr => dr.NzStr("PalletNumber"));

                foreach (var palletPack in palletPacks)
                {
                    sourcePallet.OpenRecordByPalletNumber(palletPack.Key);
                    packagingSummaryPalletId = (int)sourcePallet.ID;
                    // A source pallet that is still Instore is left as it is. For any other source
                    // pallet, the distinct count of returning packs is compared with the pallet's
                    // pack count.
                    if (sourcePallet.PalletStatusId != (int)PalletStatus.PalletStatusIndex.Instore)
                    {
                        var pCount = palletPack.Select(x => x.NzInt("PackId")).Distinct().Count();

                        //some packs are going back
                        if (sourcePallet.get_PackCount(false) != pCount)
                        {
                            Pallet newPallet = new Pallet(_sysArgs, tran);
                            var packNumbers = palletPack.Select(s => s.NzStr("PackNumber")).ToList();
                            var sourcePalletPacks = newPallet.GetPalletPacks((int)sourcePallet.ID, false);
                            var currentReturnPacks = new List<string>();
                            // Packs on the source pallet that are not in this group stay behind.
                            // With 10 packs on the source and 6 returning, the other 4 pack
                            // numbers are moved onto a new ReturnedDockDoor pallet whose source is
                            // the original pallet.
                            foreach (DataRow dr in sourcePalletPacks.Rows)
                            {
                                var packnumber = dr.NzStr("PackNumber");
                                if (!packNumbers.Contains(packnumber))
                                {
                                    currentReturnPacks.Add(packnumber);
                                }
                            }

                                //create a new return pallet with currentReturnPacks as the original source pallet
                                if (!(new Pallet(_sysArgs, tran).CreateNewPallet(sourcePallet.PalletTypeId, ref errmsg, ref newPalletId, PalletStatus.PalletStatusIndex.ReturnedDockDoor, receiptId, tran, receiptFacilityId, "", "", ref newPalletNumber, "", (int)sourcePallet.ID, "", true)))
                                    throw new ApplicationException(errmsg);
                                newPallet.OpenRecord(newPalletId);
                                var pallet = new Pallet(_sysArgs, tran);
                                bool validateOverfillQuantity = false;
                                if (!(pallet.MovePacksToPallet(newPallet.LookupField, currentReturnPacks, ref errmsg, tran, null, false, false, DorleZaConstants.TransTypeIndex.Transfer, ref validateOverfillQuantity, true, true, false, true, false, false)))
                                    throw new ApplicationException(errmsg);
                            }
                        }
                    }

                // All listed packs are passed with the id of the last source pallet grouped, and
                // the target facility is the receipt's. ThrowIfError turns a failed result into
                // the exception caught below.
                new ReinstatePackHelper(_sysArgs, tran)
                {
                    NewFacilityId = receiptFacilityId
                }.ReinstatePallet(packagingSummaryPalletId, packsToUnreturn.ToList()).ThrowIfError();
                
                return true;
            }
            catch (Exception ex)
            {
                errmsg = ex.Message;
                return false;
            }            
        }

		/// <summary>
		/// Moves the listed packs of a partially returned pallet onto a new ReturnedDockDoor pallet
		/// at the dock-door facility, with palletId as its source. It then recalculates the source
		/// pallet's lines. A non-null trans is used as is; otherwise the method opens and commits
		/// its own. On failure it returns false, and errMsg holds whatever message was set before
		/// the throw.
		/// </summary>
		private bool CreatePartialReturnInwardsPallet(ref string newPalletNumber, ref int newPalletId, int receiptId, int palletId, IEnumerable<int> returnPacks, int facilityId, int palletTypeId, ref string errMsg, DbTransaction trans, int receiptFacilityId)
		{
			TransactionManager trMan;
			bool outerTransaction = false;
		    DbConnection conn = null;

            string fromIds = "";

			try
			{
				if (trans != null)
					outerTransaction = true;
				else
				{
					conn = _sysArgs.Db.CreateConnection();
					conn.Open();
					trans = conn.BeginTransaction();
				}

				trMan = new TransactionManager(_sysArgs, trans);

                var pallet = new Pallet(_sysArgs, trans);
                const PalletStatus.PalletStatusIndex newPalletState = PalletStatus.PalletStatusIndex.ReturnedDockDoor;
                const DorleZaConstants.TransTypeIndex transHeadType = DorleZaConstants.TransTypeIndex.ReturnInwardsPallet;
				const DorleZaConstants.TransTypeIndex transDetType = DorleZaConstants.TransTypeIndex.ReturnInwardsPack;
                // The number written through fromIds is not returned. Instead, newPalletNumber is
                // read from the reopened record below.
                if (!new Pallet(_sysArgs).CreateNewPallet(palletTypeId, ref errMsg, ref newPalletId, newPalletState, receiptId, trans, (int)Facility.DockdoorFacilityIndex.Dockdoor, "", "", ref fromIds, "", palletId))
					throw new ApplicationException(errMsg);

				var methodRes = pallet.OpenRecord(newPalletId);
				if (methodRes.Result != IMethodResult.MethodResultStatus.Successful)
				{
					errMsg = "Unable to open Pallet record with ID " + palletId.ToString() + " " + methodRes.ErrorMessage;
					throw new ApplicationException(errMsg);
				}

				newPalletNumber = pallet.FullPalletNumber;

				//UPDATE PALLET RECORD IN Pallet TRANS
				TransHeader transHeader = trMan.CreateTransHeader(transHeadType, "");
				var transPallet = transHeader.CreateTransPallet();
				transPallet.PalletId = (int)pallet.ID;
				transPallet.LookupField = pallet.LookupField;
				transPallet.FullPalletNumber = newPalletNumber;
				transPallet.PalletStatusId = (int)newPalletState;
                transPallet.FacilityId = (int)Facility.DockdoorFacilityIndex.Dockdoor;
				transPallet.InwardsReceiptId = receiptId;

				var headerProcessObjects = new TransactionManagerProcessObjects(_sysArgs, trans, transHeader);
				// The new pallet's header transaction is processed before the pack transactions
				// are built.
				trMan.Process(headerProcessObjects);

				//UPDATE PACKS
				TransHeader transHeadPacks = trMan.CreateTransHeader(transDetType, "");

				foreach (var packId in returnPacks)
				{
				    var pack = new Pack(_sysArgs);
					//Fetch packnumber
					methodRes = pack.OpenRecord(packId);

					if (methodRes.Result != IMethodResult.MethodResultStatus.Successful)
					{
						errMsg = "Unable to open Pack record with ID " + packId.ToString() + " " + methodRes.ErrorMessage;
						throw new ApplicationException(errMsg);
					}
					if (pack.PackStatusId != (int)PackStatus.PackStatusIndex.Instore)
					{
						errMsg = "Pack: " + pack.LookupField + " must be instore to be returned.";
						throw new ApplicationException(errMsg);
					}

					// Each pack must be Instore and is recorded as Returned on the new pallet,
					// keeping its packed-on and best-before dates.
					var transPack = transHeadPacks.CreateTransPack();
					transPack.PackId = (int)pack.ID;
					transPack.LookupField = pack.LookupField;
					transPack.PackStatusId = (int)PackStatus.PackStatusIndex.Returned;
					transPack.PalletId = newPalletId;
					transPack.InwardsReceiptId = receiptId;
				    transPack.FacilityId = (int) Facility.DockdoorFacilityIndex.Dockdoor;
				    transPack.PackedOnDate = pack.PackedOnDate;
				    transPack.BestBeforeDate = pack.BestBeforeDate;
				}

				var packProcessObjects = new TransactionManagerProcessObjects(_sysArgs, trans, transHeadPacks);
				trMan.Process(packProcessObjects);

				// Only a transaction opened here is committed. An outer transaction is left for
				// the caller to commit or roll back.
				if (!outerTransaction)
				{
					trans.Commit();
					trans = null;
				}

				new Pallet(_sysArgs).RecalculatePalletLines(palletId, trans);

				return true;
			}
			catch (Exception)
			{
                // Rollback and close happen only for a transaction this method opened. With an
                // outer transaction, the caller's catch handles it.
                if (!outerTransaction)
                {
                    trans.Rollback();
                    if (conn != null)
                        conn.Close();

                    conn = null;

                    trans = null;
                }
                return false;
			}
		}


        /// <summary>
        /// Returns PackId, PackNumber, PalletId and PalletNumber for one pack. The pallet columns
        /// come from its pallet's source pallet, or from the pack's own pallet when that source id
        /// is -1. The where clause is built from the pack-id filter.
        /// </summary>
        private DataTable QuerySourcePallet(int packId, DbTransaction trans = null)
        {
            var sql = @"select distinct Pack.PackId, Pack.PackNumber, 
                                (CASE WHEN SourcePallet.PalletId = -1 THEN Pallet.PalletId ELSE SourcePallet.PalletId END) AS [PalletId], 
                                (CASE WHEN SourcePallet.PalletId = -1 THEN Pallet.PalletNumber ELSE SourcePallet.PalletNumber END) AS [PalletNumber]
                                from Pack
                                inner join Pallet on Pallet.PalletId = Pack.PalletID
                                inner join Pallet As SourcePallet on Pallet.SourcePalletId = SourcePallet.PalletId";

            var fa = new Pack.FilterArguments();
            fa.Clear();
            fa.set_Id("=", packId);
            var whereCln = Data.CreateWhereFromArrayList(fa);

            using (DbCommand cmd = Data.CreateCommand(_sysArgs, trans, fa, sql, whereCln, string.Empty, string.Empty))
                return Data.ExecuteDataTable(_sysArgs, trans, cmd);
        }
    }
}
