/*
 * Rebuilds the stored cost rows of pallet lines by selecting the pallet lines through a data-fetch
 * helper, deleting their existing PalletLineStoredCost rows, loading the cost lines and passing
 * both tables to the three-argument recalculation overload. A registry flag,
 * StoredCostCalculationInProgress, is set by BeforeRecalculate and cleared by AfterRecalculate so
 * that two direct runs cannot overlap. The overload with an optional filter skips that lock when
 * UseProcessQueue is set. Both public entries return an IMethodResult, turning a
 * MethodResultException or any other exception into a result. Progress text from this class and
 * from its FobCalculator goes out through the ReportProgress callback.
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
using static Torvovia.Core.RadExtensions;
using DorleZa.Models;
using System.Runtime.CompilerServices;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    public partial class StoredCostCalculator
    {
        ISystemArguments _sysArgs;
        /// <summary>
        /// May be null, and it is handed to the data-fetch helper and to every delete command built
        /// here.
        /// </summary>
        DbTransaction _tran;
        StoredCostCalculationDataFetch _dataProvider;

        /// <summary>
        /// The setter unhooks LogMessage from the previous calculator's event and hooks it onto the
        /// new one, so each new calculator leaves one subscription and the old instance stops
        /// reporting through this object. Both accessors lock on the instance.
        /// </summary>
        private FobCalculator _fobCalculator
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return __fobCalculator;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (__fobCalculator != null)
                {
                    __fobCalculator.LogMessage -= LogMessage;
                }
                __fobCalculator = value;
                if (__fobCalculator != null)
                {
                    __fobCalculator.LogMessage += LogMessage;
                }
            }
        }
        private FobCalculator __fobCalculator;

        /// <summary>
        /// Optional callback that takes a percentage and a message. When it is null, LogMessage
        /// drops the message.
        /// </summary>
        public Action<int, string> ReportProgress;

        /// <summary>
        /// Copied onto each new FobCalculator. In the optional-filter overload it also replaces the
        /// registry lock with setting RequiresCostCalculation on the filter.
        /// </summary>
        public bool UseProcessQueue;

        /// <summary>
        /// The data-fetch helper is built once, bound to the same system arguments and transaction
        /// given here.
        /// </summary>
        public StoredCostCalculator(ISystemArguments sysArgs, DbTransaction tran = null)
        {
            _sysArgs = sysArgs;
            _tran = tran;
            _dataProvider = new StoredCostCalculationDataFetch(_sysArgs, _tran);
        }

        /// <summary>
        /// Recalculates under the registry lock for the given pallet-line and cost-line filters.
        /// The cost filter also limits which sundry cost types are deleted first, and unlike the
        /// other overload this one proceeds even when no pallet lines match.
        /// </summary>
        public IMethodResult RecalculatePalletLineStoredCosts(StoredCostCalculationFilterArguments filterArgs, CostLineFilterArguments costArgs)
        {
            try
            {
                // Each call gets a new calculator, and assigning it through the property moves the
                // log subscription.
                _fobCalculator = new FobCalculator(_sysArgs, _tran);
                _fobCalculator.UseProcessQueue = UseProcessQueue;

                // If another run holds the flag, that failure is returned unchanged and the flag
                // stays set for the other run.
                IMethodResult mr = BeforeRecalculate();
                if (!mr.IsSuccessful)
                {
                    return mr;
                }

                DataTable palletLineTable = _dataProvider.FetchStoredCostCalculationData(filterArgs);
                // ThrowIfError turns a failed delete into a MethodResultException, caught below,
                // so recalculation does not run after a failed delete.
                DeleteStoredCosts(palletLineTable, costArgs).ThrowIfError();

                DataTable costLineTable = _dataProvider.FetchCostsForCalculation(costArgs);

                mr = RecalculatePalletLineStoredCosts(filterArgs, costLineTable, palletLineTable);
                mr.ThrowIfError();

                // On the success path the flag is cleared here, and on failure paths it is cleared
                // in the catch blocks.
                AfterRecalculate();

                return mr;
            }
            catch (MethodResultException ex)
            {
                // A None result leaves the flag alone, and any other result carried by the
                // exception releases it.
                if (!ex.MethodResult.IsNone)
                {
                    AfterRecalculate();
                }
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                // Any other exception also clears the flag and is wrapped in a result.
                AfterRecalculate();
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// With a null filter it recalculates every pallet line the default filter selects, against
        /// cost lines fetched with an empty cost filter.
        /// </summary>
        public IMethodResult RecalculatePalletLineStoredCosts(StoredCostCalculationFilterArguments fargs = null)
        {
            // Becomes true only after this call has set the registry flag, so the finally block
            // never clears a flag held by another run or skipped on the process-queue path.
            bool ownsCalculation = false;
            try
            {
                _fobCalculator = new FobCalculator(_sysArgs, _tran);
                _fobCalculator.UseProcessQueue = UseProcessQueue;

                if (fargs == null)
                {
                    fargs = new StoredCostCalculationFilterArguments();
                }

                IMethodResult mr;
                // On the process queue no registry lock is taken, and the filter passed to the
                // data fetch carries RequiresCostCalculation instead.
                if (UseProcessQueue)
                {
                    fargs.RequiresCostCalculation = true;
                }
                else
                {
                    mr = BeforeRecalculate();
                    if (!mr.IsSuccessful)
                    {
                        return mr;
                    }
                    ownsCalculation = true;
                }

                DataTable palletLineTable = _dataProvider.FetchStoredCostCalculationData(fargs);

                // With no matching pallet lines nothing is deleted and success is returned, and
                // finally still releases the flag if this call took it.
                if (palletLineTable.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Success);
                }

                // No cost filter is passed, so the sundry cost type list stays empty and every
                // stored cost type of these pallet lines is deleted.
                DeleteStoredCosts(palletLineTable).ThrowIfError();

                DataTable costLineTable = _dataProvider.FetchCostsForCalculation(new CostLineFilterArguments());
                mr = RecalculatePalletLineStoredCosts(fargs, costLineTable, palletLineTable);
                mr.ThrowIfError();
                return mr;
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
            finally
            {
                // Runs on every exit, including the early returns and both catch blocks.
                if (ownsCalculation)
                {
                    AfterRecalculate();
                }
            }
        }

        /// <summary>
        /// Fails without changing anything when the flag is already set, and otherwise sets it and
        /// succeeds. A caller that gets success is expected to call AfterRecalculate.
        /// </summary>
        private IMethodResult BeforeRecalculate()
        {
            if (Registry.AppReg(_sysArgs).StoredCostCalculationInProgress)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Fail, "Stored costs are already being recalculated. Please try again later.");
            }

            Registry.AppReg(_sysArgs).StoredCostCalculationInProgress = true;

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Clears the flag with no check on who set it, and always returns success.
        /// </summary>
        private IMethodResult AfterRecalculate()
        {
            Registry.AppReg(_sysArgs).StoredCostCalculationInProgress = false;

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Deletes per CharacteristicParentId group in batches of up to 1000 distinct pallet line
        /// ids. For example, 2,500 ids in one group give three deletes of 1000, 1000 and 500 ids,
        /// and each one is repeated once per batch of sundry cost type ids when those are given.
        /// </summary>
        private IMethodResult DeleteStoredCosts(DataTable palletLineTable, CostLineFilterArguments costLineArgs = null)
        {
            // Stays an empty list when no cost filter is given, which chooses the unfiltered
            // delete branch below.
            List<int> sundryCostTypeIds = new List<int>();
            if (costLineArgs != null)
            {
                sundryCostTypeIds = costLineArgs.SundryCostTypeIds;
            }
            try
            {
                LogMessage(0, "Deleting existing stored costs.");

                const string DELETE_SQL1 = "DELETE FROM PalletLineStoredCost ";

                // Each delete filter holds a single CharacteristicParentId, so rows are grouped by
                // it first.
                foreach (IGrouping<int, DataRow> cpGroup in palletLineTable.AsEnumerable().GroupBy(dr => dr.NzInt("CharacteristicParentId")))
                {
                    foreach (IEnumerable<int> palletLineIdBatch in cpGroup.Select(dr => dr.NzInt("PalletLineId")).Distinct().AsEnumerable().InBatches(1000))
                    {
                        PalletLineStoredCost.FilterArguments fargs = new PalletLineStoredCost.FilterArguments();
                        fargs.set_PalletLineIds("=", palletLineIdBatch.ToList());
                        fargs.set_CharacteristicParentId("=", cpGroup.Key);

                        if (sundryCostTypeIds != null && sundryCostTypeIds.Count > 0)
                        {
                            foreach (IEnumerable<int> sundryCostIdBatch in sundryCostTypeIds.InBatches(1000))
                            {
                                PalletLineStoredCost.FilterArguments costFargs = new PalletLineStoredCost.FilterArguments();
                                costFargs.set_SundryCostTypeIds("=", sundryCostIdBatch.ToList());
                                // Adds the sundry cost type batch's filter parameters to fargs
                                // before the command is built from it.
                                fargs.MergeFilterParameters(costFargs.FilterParameters);

                                using (DbCommand cmd = Data.CreateCommand(_sysArgs, _tran, fargs, DELETE_SQL1))
                                {
                                    // Each batch delete may take up to two minutes.
                                    cmd.CommandTimeout = 120;
                                    Data.ExecuteNonQuery(_sysArgs, _tran, cmd);
                                }
                            }
                        }
                        else
                        {
                            using (DbCommand cmd = Data.CreateCommand(_sysArgs, _tran, fargs, DELETE_SQL1))
                            {
                                cmd.CommandTimeout = 120;
                                Data.ExecuteNonQuery(_sysArgs, _tran, cmd);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The first failure stops the remaining batches and returns an Exception result,
                // and the obsolete-row cleanup is then not run.
                return new MethodResult(IMethodResult.MethodResultStatus.Exception, $"Error deleting stored costs: {ex.Message}");
            }

            // Reached only after every batch delete has succeeded.
            return DeleteObsoleteStoredCosts();
        }

        /// <summary>
        /// Removes stored cost rows whose source cost row is no longer live, or whose pallet line
        /// no longer links to that source. UniqueParentId holds the source row's id, and the table
        /// it refers to depends on CharacteristicParentId.
        /// </summary>
        private IMethodResult DeleteObsoleteStoredCosts()
        {
            try
            {
                LogMessage(0, "Deleting redundant stored costs.");
                // Five deletes in one command, one each for CharacteristicParentId 1, 2 and 8 and
                // two for 4. For 4, a row goes if its source row is gone, or if its pallet line
                // reaches that packrun neither through the pallet's tipped packrun nor through its
                // pack job.
                const string DELETE_SQL2 = @"
                    DELETE FROM PalletLineStoredCost
                    WHERE 
                        CharacteristicParentId = 1 
                            AND 
                        (NOT EXISTS (SELECT DespatchSundryCostId FROM DespatchSundryCost WHERE DespatchSundryCostId = UniqueParentId AND DeletedDate = '2099-12-31') 
                            OR
	                    NOT EXISTS (SELECT   DespatchPalletId 
                                    FROM     DespatchPallet INNER JOIN 
                                             PalletLine ON DespatchPallet.PalletId = PalletLine.PalletId INNER JOIN 
                                             DespatchSundryCost ON DespatchSundryCost.DespatchId = DespatchPallet.DespatchId 
                                    WHERE    DespatchSundryCost.DespatchSundryCostId = UniqueParentId AND PalletLine.PalletLineId = PalletLineStoredCost.PalletLineId))
                    DELETE FROM PalletLineStoredCost 
                    WHERE 
	                    CharacteristicParentId = 2 
	                        AND 
	                    (NOT EXISTS (SELECT CreditNoteOperationalCostId FROM CreditNoteOperationalCost WHERE CreditNoteOperationalCostId = UniqueParentId AND CreditNoteOperationalCost.SundryCostTypeId = PalletLineStoredCost.SundryCostTypeId AND DeletedDate = '2099-12-31') 
	                        OR
	                    NOT EXISTS (SELECT  CreditPallet.CreditPalletId
                                    FROM    CreditPallet INNER JOIN
                                            PalletLine ON CreditPallet.PalletId = PalletLine.PalletId INNER JOIN 
                                            CreditNoteOperationalCost ON CreditNoteOperationalCost.CreditNoteId = CreditPallet.CreditNoteId 
                                    WHERE   CreditNoteOperationalCost.CreditNoteOperationalCostId = UniqueParentId AND PalletLine.PalletLineId = PalletLineStoredCost.PalletLineId))
                    DELETE FROM PalletLineStoredCost 
                    WHERE 
	                    CharacteristicParentId = 8
	                        AND 
	                    (NOT EXISTS (SELECT DebitNoteOperationalCostId FROM DebitNoteOperationalCost WHERE DebitNoteOperationalCostId = UniqueParentId AND DebitNoteOperationalCost.SundryCostTypeId = PalletLineStoredCost.SundryCostTypeId AND DeletedDate = '2099-12-31') 
	                        OR
	                    NOT EXISTS (SELECT  DebitPallet.DebitPalletId
                                    FROM    DebitPallet INNER JOIN
                                            PalletLine ON DebitPallet.PalletId = PalletLine.PalletId INNER JOIN 
                                            DebitNoteOperationalCost ON DebitNoteOperationalCost.DebitNoteId = DebitPallet.DebitNoteId 
                                    WHERE   DebitNoteOperationalCost.DebitNoteOperationalCostId = UniqueParentId AND PalletLine.PalletLineId = PalletLineStoredCost.PalletLineId))
                    DELETE FROM PalletLineStoredCost 
                        WHERE 
                            CharacteristicParentId = 4 AND NOT EXISTS (SELECT PackrunOperationalCostId FROM PackrunOperationalCost WHERE PackrunOperationalCostId = UniqueParentId AND PackrunOperationalCost.SundryCostTypeId = PalletLineStoredCost.SundryCostTypeId AND DeletedDate = '2099-12-31')
                    DELETE FROM PalletLineStoredCost 
                    WHERE  
                        (CharacteristicParentId = 4 
                            AND 
		                (NOT EXISTS (SELECT Pallet.PalletId FROM Pallet INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId INNER JOIN PackrunOperationalCost ON PackrunOperationalCost.PackrunId = Pallet.TippedPackrunId
					                 WHERE PalletLine.PalletLineId = PalletLineStoredCost.PalletLineId AND PackrunOperationalCost.PackrunOperationalCostId = UniqueParentId)
			                AND 
                        NOT EXISTS (SELECT Pallet.PalletId FROM Pallet INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId INNER JOIN PackJob ON PackJob.PackJobId = PalletLine.PackJobId INNER JOIN PackrunOperationalCost ON PackrunOperationalCost.PackrunId = Packjob.PackrunId
					                WHERE PalletLine.PalletLineId = PalletLineStoredCost.PalletLineId AND PackrunOperationalCost.PackrunOperationalCostId = UniqueParentId)))";

                using (DbCommand cmd = Data.CreateCommand(_sysArgs, _tran, new FilterArguments(), DELETE_SQL2))
                {
                    // The longer timeout of ten minutes applies because these statements are not
                    // limited to the pallet lines being recalculated.
                    cmd.CommandTimeout = 600;
                    Data.ExecuteNonQuery(_sysArgs, _tran, cmd);
                }
            }
            catch (Exception ex)
            {
                // Errors are only reported through the progress callback, and the method still
                // returns success, so a cleanup failure never stops the recalculation.
                LogMessage(0, $"Error deleting redundant stored costs: {ex.Message}");
            }


            return new MethodResult(IMethodResult.MethodResultStatus.Success);

        }

        /// <summary>
        /// Also receives the FobCalculator's messages through the event wired in the _fobCalculator
        /// setter.
        /// </summary>
        private void LogMessage(int percentage, string message)
        {
            if (ReportProgress != null)
            {
                ReportProgress(percentage, message);
            }
        }

    }
}
