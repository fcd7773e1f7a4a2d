using System;
using System.Data.Common;
using DorleZa.BusinessObjects;
using System.Collections.Generic;
using Torvovia.Interfaces;
using Torvovia.Core;
using System.Data;
using System.Linq;
using DorleZa.BusinessObjects.BusinessObjectHelpers;
using static DorleZa.BusinessObjects.Util;
using DorleZa.BusinessObjects.RadQueryBuilder;
using DorleZa.Interfaces;
using DorleZa.Interfaces.Structures;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Util = Torvovia.Core.Util;

namespace DorleZa.ApplicationLogic.Costs
{
    /// <summary>
    /// Calculates the amount that should be entered into the quantity field. 
    /// Quantity can be calculated by looking at orders related to Despatches, Packruns, Credit Notes, Debit Notes and Purchase Orders 
    /// </summary>
    public class OperationalCostCalculator
    {

        /// <summary>
        /// Holds information e.g. SysArgs Database
        /// </summary>
        private ISystemArguments mSysArgs { get; set; }

        /// <summary>
        /// Used to determine if the SysArgs we are to use is a dummy class meaning we need to create a transaction
        /// </summary>
        private DbTransaction mDbTransaction { get; set; }

        /// <summary>
        /// If true we need a transaction
        /// </summary>
        public bool CreateTransaction { get; set; }

        /// <summary>
        /// If true the manager was instantiated using a service which example is AutoCalculateOpsCost in PackRunOperationalCost.cs
        /// </summary>
        public bool UseService { get; set; }

        /// <summary>
        /// If true we need to fire object state events for the manager
        /// </summary>
        public bool UseObjectEvents { get; set; }

        /// <summary>
        /// If true we need to calculate quantity using template characteristics.
        /// </summary>
        public bool CalculateUsingTemplateCharacteristics { get; set; }

        /// <summary>
        /// The operational cost template line being calculated.
        /// </summary>
        public int OperationalCostTemplateLineId { get; set; }

        public DataTable CostCalculationData { get; set; } = new DataTable();
        DataTable CostData { get; set; } = new DataTable();

        /// <summary>Table holding operational cost fields.</summary>
        DataTable DespatchSundryCosts { get; set; } = new DataTable();

        /// <summary>Table holding infomation about the pallet of interest.</summary>
        DataTable DespatchCostCalculationData { get; set; } = new DataTable();

        /// <summary>Table holding operational cost fields.</summary>
        DataTable PackrunOperationalCosts { get; set; } = new DataTable();

        /// <summary>Table holding information about the packrun of interest.</summary>
        DataTable PackrunCostCalculationData { get; set; } = new DataTable();

        /// <summary>Table holding operational cost fields.</summary>
        DataTable CreditNoteOperationalCosts { get; set; } = new DataTable();

        /// <summary>Table holding information about the creditnote of interest.</summary>
        DataTable CreditNoteCostCalculationData { get; set; } = new DataTable();

        /// <summary>Table holding operational cost fields.</summary>
        DataTable DebitNoteOperationalCosts { get; set; } = new DataTable();

        /// <summary> Table holding information about the debitnote of interest.</summary>
        DataTable DebitNoteCostCalculationData { get; set; } = new DataTable();


        /// <summary>
        /// The lines of the purchase order within the purchase order maser. That relates to operational cost
        /// </summary>
        DataTable PurchaseOrderLinesData { get; set; }

        /// <summary>
        /// Table holding operational cost fields
        /// </summary>
        DataTable PurchaseOrderSundryCosts { get; set; } = new DataTable();

        /// <summary>
        /// Information about the Purchase Order 
        /// </summary>
        DataTable PurchaseOrderCostCalculationData { get; set; } = new DataTable();


        /// <summary>
        /// Constructor for creating an instance of OperationalCostCalculator
        /// </summary>
        /// <param name="sysArgs">Holds information e.g. database, connection and user information</param>
        /// <param name="tran">Transaction instance that we may use when calling methods </param>
        public OperationalCostCalculator(ISystemArguments sysArgs, DbTransaction tran = null)
        {
            mSysArgs = sysArgs;
            mDbTransaction = tran;
            if(tran == null)
            {
                CreateTransaction = true; 
            }
        }

        /// <summary>
        /// If a despatch operational cost has been removed from a despatch or needs to be calculated again this method with force a recalcuation with the correct quantity for the respective cost
        /// </summary>
        /// <param name="despatchIds">List of ids to calculate the quantities and recalculate the total cost</param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDespatchOperationalCostByDespatchIds(List<int> despatchIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDespatchOperationalCostByDespatchIds(despatchIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                DespatchCostCalculationData = FetchDespatchCostCalculationData(despatchIds);
                DespatchSundryCosts = FetchDespatchOperationalCostsByDespatchIds(despatchIds) as DataTable;


              

                // validate
                if (DespatchCostCalculationData.Rows.Count == 0 || DespatchSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                return RecalculateQuantitiesForDespatchOperationalCosts();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// This method recalculates the quantity and cost associated with the given despatches using sundrycost ids given
        /// </summary>
        /// <param name="despatchSundryCostIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDespatchOperationalCosts(List<int> despatchSundryCostIds,  DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDespatchOperationalCosts(despatchSundryCostIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                DespatchSundryCosts = FetchDespatchOperationalCostsByIds(despatchSundryCostIds) as DataTable;

                // validate
                if (DespatchSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch despatch related costs
                var despatchIds = DespatchSundryCosts.AsEnumerable().Select(dr => dr.NzInt("DespatchID")).Distinct();
                DespatchCostCalculationData = FetchDespatchCostCalculationData(despatchIds);


            

                return RecalculateQuantitiesForDespatchOperationalCosts();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate despatch operational costs in daily service if flagged for recalculation. If not flagged for recalculation flag for costs based on current filter configuration.
        /// </summary>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDespatchOperationalCosts(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDespatchOperationalCosts(tx));
                }

                mDbTransaction = tran;

                // fetch data
                DespatchSundryCost.FilterArguments fargs = new DespatchSundryCost.FilterArguments();
                fargs.set_Exported("=", false);

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService && daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate:DateTime.Now.AddDays((-daysBack)), toDate:DateTime.Now);

                DespatchSundryCosts = FetchDespatchOperationalCosts(fargs);

                // validate
                if (DespatchSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch despatch related costs
                var despatchIds = DespatchSundryCosts.AsEnumerable().Select(dr => dr.NzInt("DespatchID")).Distinct();
                DespatchCostCalculationData = FetchDespatchCostCalculationData(despatchIds);


                return RecalculateQuantitiesForDespatchOperationalCosts();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate quantities for the operational costs based on the selected parent ids
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForDespatchOperationalCosts()
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);

            try
            {
                // group operational costs on the related despatch to speed things up
                var despatchIds = DespatchSundryCosts.AsEnumerable().Select(dr => dr.NzInt("DespatchID")).Distinct().ToList();
                
                foreach (var despatchGroup in DespatchSundryCosts.AsEnumerable().GroupBy(dr => dr.NzInt("DespatchID")))
                {
                    // copy cost styles just for the selected pack run.
                    var palletTable = DespatchCostCalculationData.AsEnumerable().Where(dr => dr.NzInt("DespatchID") == despatchGroup.Key).CopyToDataTableElseClone();

                    foreach (DataRow dr in despatchGroup)
                    {

                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int despatchSundryCostId = dr.NzInt("DespatchSundryCostId");

                        if(!dr.Nz("AllowManualQuantity", false)) {

                            DataTable despatchTable = ValidateDataRowsForOperationalCost(1, sundryCostTypeId, despatchSundryCostId, palletTable);

                            var quantity = CalculateQuantityForDespatchOperationalCost(characteristicParentId, despatchTable);
                            new DespatchSundryCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { despatchSundryCostId },
                                useTransaction: true, 
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                            if (UseObjectEvents)
                                mSysArgs.ObjectEvents.ObjectChanged(nameof(DespatchSundryCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);

                        }

                    }
                }

                result = new StoredCostsProcessQueue(mSysArgs, mDbTransaction).QueueDespatchPalletLines(despatchIds);
                result.ThrowIfError();
                return result;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate quantity for the operational cost based on the selected parent ids
        /// </summary>
        /// <param name="despatchId">Id of the despatch the operational costs are associated with </param>
        /// <param name="sundryCostTypeId">Id of the sundry cost type to use when calculating the quantity</param>
        /// <param name="operationalCostId">Id of the operational cost we are calculating the quantity for</param>
        /// <returns></returns>
        public decimal CalculateQuantityForDespatchOperationalCost(int despatchId, int sundryCostTypeId, int operationalCostId)
        {
            // copy DataTable for the given pack run
            System.Data.DataTable palletTable = FetchDespatchCostCalculationData(new int[] { despatchId });
            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();

            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);
           
            System.Data.DataTable despatchTable = ValidateDataRowsForOperationalCost(1, sundryCostTypeId, operationalCostId, palletTable);

            return CalculateQuantityForDespatchOperationalCost(characteristicParentId, despatchTable);
        }

        /// <summary>
        /// Calculate the quantity for the despatch operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="dt">Datatable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForDespatchOperationalCost(int chargeMethodId, System.Data.DataTable dt)
        {

            switch (chargeMethodId)
            {
                default:
                    return decimal.Zero;
                // *None* 
                case -1:
                    return decimal.One;
                case 34: // Units (Fruit per pack)
                    return dt.AsEnumerable().Sum(dr => dr.NzInt("FruitPerPack") * dr.NzInt("CountOfPacks"));
                case 33: // Kgs (UnitWeight)
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("WeightOfPacks"));
                case 32: // Units (Count Of Packs)
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("CountOfPacks"));
                case 37: // Percent of fair trade
                    return (decimal)dt.AsEnumerable().Where(dr => dr.Nz("FairTrade", false)).Sum(dr => dr.NzInt("CountOfPacks"));
                case 36: // Count of pallets 
                    return (decimal)dt.AsEnumerable().Select(dr => dr.NzInt("PalletId")).Distinct().Count();
                case 35: //TCE * pack count
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("TCE") * dr.NzInt("CountOfPacks"));

            }
        }

        /// <summary>
        /// Query the db for the despatch cost calculation data based on the set of despatch ids supplied
        /// </summary>
        /// <param name="despatchIds">Set of production and tipped despatch ids</param>
        /// <returns></returns>
        public DataTable FetchDespatchCostCalculationData(IEnumerable<int> despatchIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in despatchIds.Distinct().InBatches(1000))
            {
                var fargs = new vw_DespatchCostCalculation.FilterArguments();
                fargs.set_DespatchIds("=", batch.ToList());
                dt.Merge(FetchDespatchCostCalculationData(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the despatch cost calculation data based on the filter criteria
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchDespatchCostCalculationData(IFilterArguments fargs)
        {
            var dtDespatchCostCalculationData = new vw_DespatchCostCalculation(mSysArgs, mDbTransaction);
            return dtDespatchCostCalculationData.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Query the db for the despatch operational cost data based on the supplied ids
        /// </summary>
        /// <param name="despatchIds">Set of production and tipped despatch ids</param>
        /// <returns></returns>
        public object FetchDespatchOperationalCostsByDespatchIds(IEnumerable<int> despatchIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in despatchIds.Distinct().InBatches(1000))
            {
                DespatchSundryCost.FilterArguments fargs = new DespatchSundryCost.FilterArguments();

                fargs.set_DespatchIds("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchDespatchOperationalCosts(fargs));
            }

            return dt;
        }


        /// <summary>
        /// Query the db for the despatch operational cost data based on the supplied ids
        /// </summary>
        /// <param name="despatchSundryCostIds">Set of despatch sundry cost ids</param>
        /// <returns></returns>
        public object FetchDespatchOperationalCostsByIds(IEnumerable<int> despatchSundryCostIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in despatchSundryCostIds.Distinct().InBatches(1000))
            {
                DespatchSundryCost.FilterArguments fargs = new DespatchSundryCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchDespatchOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for despatch costs
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchDespatchOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new DespatchSundryCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<DespatchSundryCost>(new Despatch(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<DespatchSundryCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        /// <summary>
        /// If a packrun operational cost has been removed from/ added to a packrun this method will force a recalcuation with the correct quantity for the respective cost
        /// </summary>
        /// <param name="packrunIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculatePackrunOperationalCostsByPackrunIds(List<int> packrunIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculatePackrunOperationalCostsByPackrunIds(packrunIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                PackrunCostCalculationData = FetchPackrunCostCalculationData(packrunIds);
                PackrunOperationalCosts = FetchPackrunOperationalCostsByPackrunIds(packrunIds) as DataTable;


                // validate
                if (PackrunCostCalculationData.Rows.Count == 0 || PackrunOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }


                return RecalculateQuantitiesForPackrun();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// This method recalculates the quantity and cost associated with the given packruns using operational cost ids given
        /// </summary>
        /// <param name="packrunOperationalCostIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculatePackrunOperationalCosts(List<int> packrunOperationalCostIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculatePackrunOperationalCosts(packrunOperationalCostIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                PackrunOperationalCosts = FetchPackrunOperationalCostsByIds(packrunOperationalCostIds) as DataTable;

                // validate
                if (PackrunOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch packrun related costs
                var packrunIds = PackrunOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("PackrunId")).Distinct();
                PackrunCostCalculationData = FetchPackrunCostCalculationData(packrunIds);


                return RecalculateQuantitiesForPackrun();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate packrun operational costs in daily service if flagged for recalculation. If not flagged for recalculation flag for costs based on current filter configuration.
        /// </summary>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculatePackrunOperationalCosts(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculatePackrunOperationalCosts(tx));
                }

                mDbTransaction = tran;

                // fetch data

                PackrunOperationalCost.FilterArguments fargs = new PackrunOperationalCost.FilterArguments();
                fargs.set_Exported("=", false);

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService && daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate: DateTime.Now.AddDays((-daysBack)), toDate: DateTime.Now);

                PackrunOperationalCosts = FetchPackrunOperationalCosts(fargs);

                // validate
                if (PackrunOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch operational cost related data
                var packrunIds = PackrunOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("PackrunId")).Distinct();
                PackrunCostCalculationData = FetchPackrunCostCalculationData(packrunIds);


                return RecalculateQuantitiesForPackrun();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate quantities for the operational costs based on the selected parent ids
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForPackrun()
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);

            try
            {
                // group operational costs on the related packrun to speed things up
                List<int> packrunIds = PackrunOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("PackrunId")).Distinct().ToList();
                foreach (var packrunGroup in PackrunOperationalCosts.AsEnumerable()
                                                                    .GroupBy(dr => dr.NzInt("PackrunId")))
                {
                    // copy cost styles just for the selected pack run.
                    var palletTable = PackrunCostCalculationData.AsEnumerable()
                                                        .Where(dr => dr.NzInt("PackrunID") == packrunGroup.Key || dr.NzInt("TippedPackrunId") == packrunGroup.Key)
                                                        .CopyToDataTableElseClone();

                    foreach (DataRow dr in packrunGroup)
                    {
                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int packrunSundryCostTypeId = dr.NzInt("PackrunOperationalCostId");
                        int packrunId = dr.NzInt("PackrunId");

                        // calulcate quantity
                        if (!dr.Nz("AllowManualQuantity", false))
                        {
                            var packrunTable = ValidateDataRowsForOperationalCost(4, sundryCostTypeId, packrunSundryCostTypeId, palletTable);
                            var quantity = CalculateQuantityForPackrunOperationalCost(characteristicParentId, packrunId, packrunTable);

                            new PackrunOperationalCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { packrunSundryCostTypeId },
                                useTransaction: true,
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                            if (UseObjectEvents)
                                mSysArgs.ObjectEvents.ObjectChanged(nameof(PackrunOperationalCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);

                        }
                    }
                }
                result = new StoredCostsProcessQueue(mSysArgs, mDbTransaction).QueuePackrunPalletLines(packrunIds);
                result.ThrowIfError();
                return result;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate quantity for the operational cost based on the selected parent ids
        /// </summary>
        /// <param name="packrunId">Id of the packrun the operational costs are associated with </param>
        /// <param name="sundryCostTypeId">Id of the sundry cost type to use when calculating the quantity</param>
        /// <param name="operationalCostId">Id of the operational cost we are calculating the quantity for</param>
        /// <returns></returns>
        public decimal CalculateQuantityForPackrunOperationalCost(int packrunId, int sundryCostTypeId, int operationalCostId)
        {
            // copy DataTable for the given pack run
            System.Data.DataTable palletTable = FetchPackrunCostCalculationData(new int[] { packrunId });
            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();

            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);
            
            System.Data.DataTable operationalCostTable = ValidateDataRowsForOperationalCost(4, sundryCostTypeId, operationalCostId, palletTable);

           return  CalculateQuantityForPackrunOperationalCost(characteristicParentId, packrunId, operationalCostTable);
        }

        /// <summary>
        /// Calculate the quantity for the packrun operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="packrunId">Packrun to calculate the quantity for</param>
        /// <param name="dt">Datatable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForPackrunOperationalCost(int chargeMethodId, int packrunId, System.Data.DataTable dt)
        {

            EnumerableRowCollection<DataRow> dtTrim =dt.AsEnumerable().Where(dr => dr.NzInt("PalletId") > 0);
           

            foreach (DataRow drRow in dt.Rows)
            {
                switch (chargeMethodId)
                {
                    case 12://         TCEs
                        return dt.AsEnumerable().Where(dr => dr.NzInt("PackrunID") == packrunId)
                                                .Select(dr => dr.NzInt("FruitPerPack"))
                                                .Sum();
                    case 30://         Cartons
                        return dtTrim.AsEnumerable().Where(dr => dr.NzInt("PackrunID") == packrunId)
                                 .Count();
                    case 28://         Tipped TCE Count
                        return dt.AsEnumerable().Where(dr => dr.NzInt("TippedPackrunId") == packrunId)
                                                .Select(dr => dr.NzDec("TCE"))
                                                .Sum();
                    case 29://         Tipped kgs
                        return dt.AsEnumerable().Where(dr => dr.NzInt("TippedPackrunId") == packrunId)
                                                .Select(dr => dr.NzDec("Weight"))
                                                .Sum();
                    case -1://         *None*
                        return decimal.One;
                    case 25://          Tipped pallet count
                        return dt.AsEnumerable().Where(dr => dr.NzInt("TippedPackrunId") == packrunId).Count();
                    case 26://         Distinct headers
                        return dt.AsEnumerable().Where(dr => dr.NzInt("TippedPackrunId") == packrunId)
                                                .Select(dr => dr.NzInt("PalletId")).Distinct().Count();
                    case 27:                    //         Tipped Carton count
                        return dt.AsEnumerable().Where(dr => dr.NzInt("TippedPackrunId") == packrunId)
                                                .Select(dr => dr.NzInt("FruitPerPack"))
                                                .Sum();
                    case 31:                   //         Kilos in TCEs 
                        return dt.AsEnumerable().Where(dr => dr.NzInt("PackrunID") == packrunId)
                                                .Select(dr => dr.NzDec("TCE"))
                                                .Sum();
                    case 2:                    //         Weight
                        return dt.AsEnumerable().Where(dr => dr.NzInt("PackrunID") == packrunId)
                                                .Select(dr => dr.NzDec("Weight"))
                                                .Sum();
                }
            }
            return decimal.Zero;
        }

        /// <summary>
        /// Query the db for the packrun cost calculation data based on the set of packrun ids supplied
        /// </summary>
        /// <param name="packrunIds">Set of packrun and tipped packrun ids</param>
        /// <returns></returns>
        public DataTable FetchPackrunCostCalculationData(IEnumerable<int> packrunIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in packrunIds.Distinct().InBatches(1000))
            {
                var fargs = new vw_PackrunCostCalculation.FilterArguments();
                fargs.set_PackrunIds("=", batch.ToList());
                fargs.set_PalletId(">", -1);
                dt.Merge(FetchPackrunCostCalculationData(fargs));

                var fargs1 = new vw_PackrunCostCalculation.FilterArguments();
                fargs1.set_TippedPackrunIds("=", batch.ToList());
                dt.Merge(FetchPackrunCostCalculationData(fargs1));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the packrun cost calculation data based on the filter criteria
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchPackrunCostCalculationData(IFilterArguments fargs)
        {
            var dtPackrunCostCalculationData = new vw_PackrunCostCalculation(mSysArgs, mDbTransaction);
            return dtPackrunCostCalculationData.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Query the db for the packrun operational cost data based on the supplied ids
        /// </summary>
        /// <param name="packrunIds">Set of packrun and tipped packrun ids</param>
        /// <returns></returns>
        public object FetchPackrunOperationalCostsByPackrunIds(IEnumerable<int> packrunIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in packrunIds.Distinct().InBatches(1000))
            {
                PackrunOperationalCost.FilterArguments fargs = new PackrunOperationalCost.FilterArguments();

                fargs.set_PackrunIds("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchPackrunOperationalCosts(fargs));
            }

            return dt;
        }


        /// <summary>
        /// Query the db for the packrun operational cost data based on the supplied ids
        /// </summary>
        /// <param name="packrunOperationalCostIds">Set of packrun operational cost ids</param>
        /// <returns></returns>
        public object FetchPackrunOperationalCostsByIds(IEnumerable<int> packrunOperationalCostIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in packrunOperationalCostIds.Distinct().InBatches(1000))
            {
                PackrunOperationalCost.FilterArguments fargs = new PackrunOperationalCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchPackrunOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for packrun costs
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchPackrunOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new PackrunOperationalCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<PackrunOperationalCost>(new Packrun(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<PackrunOperationalCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        /// <summary>
        /// If a credit note operational cost has been removed from a Credit Note, this method will force a recalcuation with the correct quantity for the respective cost
        /// </summary>
        /// <param name="creditNoteIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateCreditNoteOperationalCostsByCreditNoteIds(List<int> creditNoteIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateCreditNoteOperationalCostsByCreditNoteIds(creditNoteIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                CreditNoteCostCalculationData = FetchCreditNoteCostCalculationData(creditNoteIds);
                CreditNoteOperationalCosts = FetchCreditNoteOperationalCostsByCreditNoteIds(creditNoteIds) as DataTable;


                // validate
                if (CreditNoteCostCalculationData.Rows.Count == 0 || CreditNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                return RecalculateQuantitiesForCreditNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// This method recalculates the quantity and cost associated with the given credit notes using the opeartional cost id's given
        /// </summary>
        /// <param name="creditNoteOperationalCostIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateCreditNoteOperationalCosts(List<int> creditNoteOperationalCostIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateCreditNoteOperationalCosts(creditNoteOperationalCostIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                CreditNoteOperationalCosts = FetchCreditNoteOperationalCostsByIds(creditNoteOperationalCostIds) as DataTable;

                // validate
                if (CreditNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch credit note related costs
                var creditNoteIds = CreditNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("CreditNoteId")).Distinct();
                CreditNoteCostCalculationData = FetchCreditNoteCostCalculationData(creditNoteIds);

                return RecalculateQuantitiesForCreditNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate credit note operational costs in daily service if flagged for recalculation. If not flagged for recalculation flag for costs based on current filter configuration.
        /// </summary>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateCreditNoteOperationalCosts(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateCreditNoteOperationalCosts(tx));
                }

                mDbTransaction = tran;

                // fetch data
                CreditNoteOperationalCost.FilterArguments fargs = new CreditNoteOperationalCost.FilterArguments();
                fargs.set_Exported("=", false);

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService && daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate: DateTime.Now.AddDays((-daysBack)), toDate: DateTime.Now);

                CreditNoteOperationalCosts = FetchCreditNoteOperationalCosts(fargs);

                // validate
                if (CreditNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch operational cost related data
                var creditNoteIds = CreditNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("CreditNoteId")).Distinct();
                CreditNoteCostCalculationData = FetchCreditNoteCostCalculationData(creditNoteIds);

                return RecalculateQuantitiesForCreditNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate quantities for the operational costs based on the selected parent ids
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForCreditNote()
        {
            IMethodResult  result = new MethodResult(IMethodResult.MethodResultStatus.Good);
            try
            {
                // group operational costs on the related credit to speed things up
                var creditNoteIds = CreditNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("CreditNoteId")).Distinct().ToList();
                foreach (var creditNoteGroup in CreditNoteOperationalCosts.AsEnumerable().GroupBy(dr => dr.NzInt("CreditNoteID")))
                {
                    // copy cost styles just for the selected credit note.
                    var palletTable = CreditNoteCostCalculationData.AsEnumerable().Where(dr => dr.NzInt("CreditNoteID") == creditNoteGroup.Key)
                                                            .CopyToDataTableElseClone();

                    foreach (DataRow dr in creditNoteGroup)
                    {

                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int creditNoteSundryCostTypeId = dr.NzInt("CreditNoteOperationalCostId");

                        if (!dr.Nz("AllowManualQuantity", false))
                        {
                            DataTable creditNoteTable = ValidateDataRowsForOperationalCost(2, sundryCostTypeId, creditNoteSundryCostTypeId, palletTable);
                            var quantity = CalculateQuantityForCreditOperationalCost(characteristicParentId, creditNoteTable);

                            new CreditNoteOperationalCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { creditNoteSundryCostTypeId },
                                useTransaction: true,
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                            if (UseObjectEvents)
                                mSysArgs.ObjectEvents.ObjectChanged(nameof(CreditNoteOperationalCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);

                        }

                    }
                }
                result = new StoredCostsProcessQueue(mSysArgs, mDbTransaction).QueueCreditNotePalletLines(creditNoteIds);
                result.ThrowIfError();
                return result;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate quantity for the operational cost based on the selected parent ids
        /// </summary>
        /// <param name="creditNoteId">Id of the credit note the operational costs are associated with </param>
        /// <param name="sundryCostTypeId">Id of the sundry cost type to use when calculating the quantity</param>
        /// <param name="operationalCostId">Id of the operational cost we are calculating the quantity for</param>
        /// <returns></returns>
        public decimal CalculateQuantityForCreditNoteOperationalCost(int creditNoteId, int sundryCostTypeId, int operationalCostId)
        {
            // copy DataTable for the given credit note 
            System.Data.DataTable palletTable = FetchCreditNoteCostCalculationData(new int[] { creditNoteId });
            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();

            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);

            System.Data.DataTable creditNoteTable = ValidateDataRowsForOperationalCost(2, sundryCostTypeId, operationalCostId, palletTable);

            return CalculateQuantityForCreditOperationalCost(characteristicParentId, creditNoteTable);
        }

        /// <summary>
        /// Calculate the quantity for the credit note operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="dt">Datatable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForCreditOperationalCost(int chargeMethodId, System.Data.DataTable dt)
        {

            switch (chargeMethodId)
            {
                default:
                    return decimal.Zero;
                // *None* 
                case -1:
                    return decimal.One;
                case 38: // Placements
                    return dt.AsEnumerable().Select(dr => dr.NzInt("CountOfPacks")).Sum();
                case 39: // Unique pallet count
                    return dt.AsEnumerable().Select(dr => dr.NzInt("PalletId")).Distinct().Count();
                case 40: // Kgs (Fruit Table)
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("WeightOfPacks"));
                case 42: // Fruit Count
                    return dt.AsEnumerable().Sum(dr => dr.NzInt("FruitPerPack") * dr.NzInt("CountOfPacks"));
                case 41: // Unit Count
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("TCE") * dr.NzInt("CountOfPacks"));
            }
        }

        /// <summary>
        /// Query the db for the credit note cost calculation data based on the set of credit note ids supplied
        /// </summary>
        /// <param name="creditNoteIds">Set of production and tipped credit note ids</param>
        /// <returns></returns>
        public DataTable FetchCreditNoteCostCalculationData(IEnumerable<int> creditNoteIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in creditNoteIds.Distinct().InBatches(1000))
            {
                var fargs = new vw_CreditNoteCostCalculation.FilterArguments();
                fargs.set_CreditNoteIds("=", batch.ToList());
                dt.Merge(FetchCreditNoteCostCalculationData(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the credit note cost calculation data based on the filter criteria
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchCreditNoteCostCalculationData(IFilterArguments fargs)
        {
            var dtDespatchCostCalculationData = new vw_CreditNoteCostCalculation(mSysArgs, mDbTransaction);
            return dtDespatchCostCalculationData.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Query the db for the credit note operational cost data based on the supplied ids
        /// </summary>
        /// <param name="creditNoteIds">Set of production and tipped credit note ids</param>
        /// <returns></returns>
        public object FetchCreditNoteOperationalCostsByCreditNoteIds(IEnumerable<int> creditNoteIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in creditNoteIds.Distinct().InBatches(1000))
            {
                CreditNoteOperationalCost.FilterArguments fargs = new CreditNoteOperationalCost.FilterArguments();

                fargs.set_CreditNoteIds("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchCreditNoteOperationalCosts(fargs));
            }

            return dt;
        }


        /// <summary>
        /// Query the db for the credit note operational cost data based on the supplied ids
        /// </summary>
        /// <param name="creditNoteOperationalCostIds">Set of credit note operational cost ids</param>
        /// <returns></returns>
        public object FetchCreditNoteOperationalCostsByIds(IEnumerable<int> creditNoteOperationalCostIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in creditNoteOperationalCostIds.Distinct().InBatches(1000))
            {
                CreditNoteOperationalCost.FilterArguments fargs = new CreditNoteOperationalCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchCreditNoteOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for credit note costs
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchCreditNoteOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new CreditNoteOperationalCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<CreditNoteOperationalCost>(new CreditNote(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<CreditNoteOperationalCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        /// <summary>
        /// If a debit note operational cost has been removed from a Debit Note, this method will force a recalcuation with the correct quantity for the respective cost
        /// </summary>
        /// <param name="debitNoteIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDebitNoteOperationalCostsByDebitNoteIds(List<int> debitNoteIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDebitNoteOperationalCostsByDebitNoteIds(debitNoteIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                DebitNoteCostCalculationData = FetchDebitNoteCostCalculationData(debitNoteIds);
                DebitNoteOperationalCosts = FetchDebitNoteOperationalCostsByDebitNoteIds(debitNoteIds) as DataTable;


                // validate
                if (DebitNoteCostCalculationData.Rows.Count == 0 || DebitNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                return RecalculateQuantitiesForDebitNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// This method recalculates the quantity and cost associated with the given debit notes using the opeartional cost id's given
        /// </summary>
        /// <param name="debitNoteOperationalCostIds"> List of ids to calculate the quantities and recalculate the total cost </param>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDebitNoteOperationalCosts(List<int> debitNoteOperationalCostIds, DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDebitNoteOperationalCosts(debitNoteOperationalCostIds, tx));
                }

                mDbTransaction = tran;

                // fetch data
                DebitNoteOperationalCosts = FetchDebitNoteOperationalCostsByIds(debitNoteOperationalCostIds) as DataTable;

                // validate
                if (DebitNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch debit note related costs
                var debitNoteIds = DebitNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("DebitNoteId")).Distinct();
                DebitNoteCostCalculationData = FetchDebitNoteCostCalculationData(debitNoteIds);

                return RecalculateQuantitiesForDebitNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate debit note operational costs in daily service if flagged for recalculation. If not flagged for recalculation flag for costs based on current filter configuration.
        /// </summary>
        /// <param name="tran">Transaction we are within</param>
        /// <returns></returns>
        public IMethodResult RecalculateDebitNoteOperationalCosts(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateDebitNoteOperationalCosts(tx));
                }

                mDbTransaction = tran;

                // fetch data
                DebitNoteOperationalCost.FilterArguments fargs = new DebitNoteOperationalCost.FilterArguments();
                fargs.set_Exported("=", false);

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService && daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate: DateTime.Now.AddDays((-daysBack)), toDate: DateTime.Now);

                DebitNoteOperationalCosts = FetchDebitNoteOperationalCosts(fargs);

                // validate
                if (DebitNoteOperationalCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // fetch operational cost related data
                var debitNoteIds = DebitNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("DebitNoteId")).Distinct();
                DebitNoteCostCalculationData = FetchDebitNoteCostCalculationData(debitNoteIds);

                return RecalculateQuantitiesForDebitNote();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Recalculate quantities for the operational costs based on the selected parent ids
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForDebitNote()
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);
            try
            {
                // group operational costs on the related debit note to speed things up
                var debitNoteIds = DebitNoteOperationalCosts.AsEnumerable().Select(dr => dr.NzInt("DebitNoteId")).Distinct().ToList();
                foreach (var debitNoteGroup in DebitNoteOperationalCosts.AsEnumerable().GroupBy(dr => dr.NzInt("DebitNoteID")))
                {
                    // copy cost styles just for the selected debit note.
                    var palletTable = DebitNoteCostCalculationData.AsEnumerable().Where(dr => dr.NzInt("DebitNoteID") == debitNoteGroup.Key)
                                                            .CopyToDataTableElseClone();

                    foreach (DataRow dr in debitNoteGroup)
                    {

                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int debitNoteSundryCostTypeId = dr.NzInt("DebitNoteOperationalCostId");

                        if (!dr.Nz("AllowManualQuantity", false))
                        {
                            DataTable debitNoteTable = ValidateDataRowsForOperationalCost(8, sundryCostTypeId, debitNoteSundryCostTypeId, palletTable);
                            var quantity = CalculateQuantityForDebitOperationalCost(characteristicParentId, debitNoteTable);

                            new DebitNoteOperationalCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { debitNoteSundryCostTypeId },
                                useTransaction: true,
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                            if (UseObjectEvents)
                                mSysArgs.ObjectEvents.ObjectChanged(nameof(DebitNoteOperationalCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);

                        }

                    }


                }
                result = new StoredCostsProcessQueue(mSysArgs, mDbTransaction).QueueDebitNotePalletLines(debitNoteIds);
                result.ThrowIfError();
                return result;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate quantity for the operational cost based on the selected parent ids
        /// </summary>
        /// <param name="debitNoteId">Id of the debit note the operational costs are associated with </param>
        /// <param name="sundryCostTypeId">Id of the sundry cost type to use when calculating the quantity</param>
        /// <param name="operationalCostId">Id of the operational cost we are calculating the quantity for</param>
        /// <returns></returns>
        public decimal CalculateQuantityForDebitNoteOperationalCost(int debitNoteId, int sundryCostTypeId, int operationalCostId)
        {
            // copy DataTable for the given debit note 
            System.Data.DataTable palletTable = FetchDebitNoteCostCalculationData(new int[] { debitNoteId });
            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();

            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);
            

            System.Data.DataTable debitNoteTable = ValidateDataRowsForOperationalCost(8, sundryCostTypeId, operationalCostId, palletTable);

            return CalculateQuantityForDebitOperationalCost(characteristicParentId, debitNoteTable);
        }

        /// <summary>
        /// Calculate the quantity for the debit note operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="dt">Datatable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForDebitOperationalCost(int chargeMethodId, System.Data.DataTable dt)
        {

            switch (chargeMethodId)
            {
                default:
                    return decimal.Zero;
                // *None* 
                case -1:
                    return decimal.One;
                case 43: // Placements
                    return dt.AsEnumerable().Select(dr => dr.NzInt("CountOfPacks")).Sum();
                case 44: // Unique pallet count
                    return dt.AsEnumerable().Select(dr => dr.NzInt("PalletId")).Distinct().Count();
                case 45: // Kgs (Fruit Table)
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("WeightOfPacks"));
                case 47: // Fruit Count
                    return dt.AsEnumerable().Sum(dr => dr.NzInt("FruitPerPack") * dr.NzInt("CountOfPacks"));
                case 46: // Unit Count
                    return dt.AsEnumerable().Sum(dr => dr.NzDec("TCE") * dr.NzInt("CountOfPacks"));
            }
        }

        /// <summary>
        /// Query the db for the debit note cost calculation data based on the set of debit note ids supplied
        /// </summary>
        /// <param name="DebitNoteIds">Set of production and tipped debit note ids</param>
        /// <returns></returns>
        public DataTable FetchDebitNoteCostCalculationData(IEnumerable<int> DebitNoteIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in DebitNoteIds.Distinct().InBatches(1000))
            {
                var fargs = new vw_DebitNoteCostCalculation.FilterArguments();
                fargs.set_DebitNoteIds("=", batch.ToList());
                dt.Merge(FetchDebitNoteCostCalculationData(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the debit note cost calculation data based on the filter criteria
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchDebitNoteCostCalculationData(IFilterArguments fargs)
        {
            var dtDebitNoteCostCalculationData = new vw_DebitNoteCostCalculation(mSysArgs, mDbTransaction);
            return dtDebitNoteCostCalculationData.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Query the db for the debit note operational cost data based on the supplied ids
        /// </summary>
        /// <param name="debitNoteIds">Set of debit note ids</param>
        /// <returns></returns>
        public object FetchDebitNoteOperationalCostsByDebitNoteIds(IEnumerable<int> debitNoteIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in debitNoteIds.Distinct().InBatches(1000))
            {
                DebitNoteOperationalCost.FilterArguments fargs = new DebitNoteOperationalCost.FilterArguments();

                fargs.set_DebitNoteIds("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchDebitNoteOperationalCosts(fargs));
            }

            return dt;
        }


        /// <summary>
        /// Query the db for the debit note operational cost data based on the supplied ids
        /// </summary>
        /// <param name="debitNoteOperationalCostIds">Set of debit note operational cost ids</param>
        /// <returns></returns>
        public object FetchDebitNoteOperationalCostsByIds(IEnumerable<int> debitNoteOperationalCostIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in debitNoteOperationalCostIds.Distinct().InBatches(1000))
            {
                DebitNoteOperationalCost.FilterArguments fargs = new DebitNoteOperationalCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchDebitNoteOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for debit note costs
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchDebitNoteOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new DebitNoteOperationalCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<DebitNoteOperationalCost>(new DebitNote(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<DebitNoteOperationalCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        /// <summary>
        /// Method to recalculate the quantity on a puchase order operational cost and recalculate the cost
        /// </summary>
        /// <param name="purchaseOrderIds">Purchase Order ids to recalculate for</param>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForPurchaseOrdersByPurchaseOrderIds(List<int> purchaseOrderIds, DbTransaction tran = null)
        {
            try
            {

                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForPurchaseOrdersByPurchaseOrderIds(purchaseOrderIds, tx));
                }

                mDbTransaction = tran;

                PurchaseOrderCostCalculationData = FetchPurchaseOrderCostCalculationData(purchaseOrderIds);
                PurchaseOrderSundryCosts = FetchPurchaseOrderOperationalCostsByPurchaseOrderIds(purchaseOrderIds);

                if (PurchaseOrderCostCalculationData.Rows.Count == 0 || PurchaseOrderSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                // Fetch th edetails of the lines of the purchase order associated with the operational cost
                PurchaseOrderLinesData = FetchPurchaseOrderLineData(purchaseOrderIds);

                return RecalculateQuantitiesForPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

        }

        /// <summary>
        /// Method to recalculate the quantity on the selected purchase order operational costs, and recalcualte the total cost
        /// </summary>
        /// <param name="purchaseOrderSundryCostIds">Ids of the Purchase Order Operational Costs to recalcualte</param>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForPurchaseOrders(List<int> purchaseOrderSundryCostIds, DbTransaction tran = null)
        {
            try
            {

                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForPurchaseOrders(purchaseOrderSundryCostIds, tx));
                }

                mDbTransaction = tran;

                PurchaseOrderSundryCosts = FetchPurchaseOrderOperationalCostsByIds(purchaseOrderSundryCostIds);

                if (PurchaseOrderSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                var purchaseOrderIds = PurchaseOrderSundryCosts.AsEnumerable().Select(dr => dr.NzInt("PurchaseOrderId")).Distinct();

                // fetch purchase order related costs
                PurchaseOrderCostCalculationData = FetchPurchaseOrderCostCalculationData(purchaseOrderIds);

                // Fetch th edetails of the lines of the purchase order associated with the operational cost
                PurchaseOrderLinesData = FetchPurchaseOrderLineData(purchaseOrderIds);

                return RecalculateQuantitiesForPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Method to recalculate the quantity on the purchase order operational costs and recalcualte the total cost. Done on the service as part of the daily recalculate
        /// </summary>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForPurchaseOrders(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForPurchaseOrders(tx));
                }

                mDbTransaction = tran;

                // fetch data
                PurchaseOrderSundryCost.FilterArguments fargs = new PurchaseOrderSundryCost.FilterArguments();
                fargs.set_Exported("=", false);

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService &&  daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate: DateTime.Now.AddDays((-daysBack)), toDate: DateTime.Now);

                PurchaseOrderSundryCosts = FetchPurchaseOrderOperationalCosts(fargs);

                if (PurchaseOrderSundryCosts.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                var purchaseOrderIds = PurchaseOrderSundryCosts.AsEnumerable().Select(dr => dr.NzInt("PurchaseOrderId")).Distinct();

                // fetch purchase order related costs
                PurchaseOrderCostCalculationData = FetchPurchaseOrderCostCalculationData(purchaseOrderIds);

                // Fetch th edetails of the lines of the purchase order associated with the operational cost
                PurchaseOrderLinesData = FetchPurchaseOrderLineData(purchaseOrderIds);

                return RecalculateQuantitiesForPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Method to recalculate the quantity on the purchase order operational costs and recalcualte the total cost
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForPurchaseOrder()
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);

            try
            {
                // group operational costs on the related purchase order to speed things up
                var purchaseOrderIds = PurchaseOrderSundryCosts.AsEnumerable().Select(dr => dr.NzInt("PurchaseOrderSundryCostId")).Distinct();
                foreach (var purchaseOrderGroup in PurchaseOrderSundryCosts.AsEnumerable().GroupBy(dr => dr.NzInt("PurchaseOrderId")))
                {
                    // copy cost styles just for the selected pack run.
                    var palletTable = PurchaseOrderCostCalculationData.AsEnumerable()
                                                            .Where(dr => dr.NzInt("PurchaseOrderId") == purchaseOrderGroup.Key)
                                                            .CopyToDataTableElseClone();

                    // Get the lines of a purchase order that relate to the operational cost.
                    var purchaseOrderLines = PurchaseOrderLinesData.AsEnumerable()
                                                            .Where(dr => dr.NzInt("PurchaseOrderId") == purchaseOrderGroup.Key)
                                                            .CopyToDataTableElseClone();

                    foreach (DataRow dr in purchaseOrderGroup)
                    {
                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int purchaseOrderSundryCostTypeId = dr.NzInt("PurchaseOrderSundryCostId");
                        bool allowManualQuantity = dr.Nz("AllowManualQuantity", false);

                        decimal quantity = 0;

                        if (!allowManualQuantity)
                        {
                            DataTable purchaseOrderTable = new DataTable();

                            // Calculate a quantity if Percent of Purchase Quantity 
                            if (characteristicParentId == 15)
                            {
                                purchaseOrderTable = ValidateDataRowsForOperationalCost(3, sundryCostTypeId, purchaseOrderSundryCostTypeId, purchaseOrderLines);
                                quantity = CalculatePercentOfPurchaseQuantity(purchaseOrderTable);
                            }
                            else
                            {
                                //Calculate quantity for all others
                                purchaseOrderTable = ValidateDataRowsForOperationalCost(3, sundryCostTypeId, purchaseOrderSundryCostTypeId, palletTable);
                                quantity = CalculateQuantityForPurchaseOrderOperationalCost(characteristicParentId, purchaseOrderTable);


                                //If Convert to Tons is true then divide the quantity by 1000
                                if(dr.Nz("ConvertToTons", false))
                                {
                                    quantity = quantity / 1000;
                                }

                            }
                            //Update the quantity on the DataBase
                            new PurchaseOrderSundryCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { purchaseOrderSundryCostTypeId },
                                useTransaction: true,
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                        }
                        if (UseObjectEvents)
                            mSysArgs.ObjectEvents.ObjectChanged(nameof(PurchaseOrderSundryCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);
                    }
                }
                if (purchaseOrderIds.Count() > 0)
                {
                    new PurchaseOrderProductCostCalculator(mSysArgs, mDbTransaction).CreateRecordsForPurchaseOrderSundryCost(purchaseOrderIds.ToList()).ThrowIfError();
                }
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate the quantity for given operational cost and purchase order
        /// </summary>
        /// <param name="purchaseOrderId"></param>
        /// <param name="sundryCostTypeId"></param>
        /// <param name="operationalCostId"></param>
        /// <returns></returns>
        public decimal CalculateQuantityForPurchaseOrderOperationalCost(int purchaseOrderId, int sundryCostTypeId, int operationalCostId)
        {
            // copy DataTable for the given purchase order 
            DataTable palletTable = FetchPurchaseOrderCostCalculationData(new int[] { purchaseOrderId });
            DataTable purchaseOrderLines = FetchPurchaseOrderLineData(new int[] { purchaseOrderId });

            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();
            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);


            // Percent of Purchase Quantity
            if (characteristicParentId == 15)
            {
                DataTable purchaseOrderTable = ValidateDataRowsForOperationalCost(3, sundryCostTypeId, operationalCostId, purchaseOrderLines);
                return CalculatePercentOfPurchaseQuantity(purchaseOrderTable);
            }
            else
            {
                DataTable purchaseOrderTable = ValidateDataRowsForOperationalCost(3, sundryCostTypeId, operationalCostId, palletTable);
                return CalculateQuantityForPurchaseOrderOperationalCost(characteristicParentId, purchaseOrderTable);
            }
        }

        /// <summary>
        /// Calculate the quantity for the purchase order operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="palletTable">palletTable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForPurchaseOrderOperationalCost(int chargeMethodId, DataTable palletTable)
        {
            // Copy Table For NotSapalletized, We only want tableData that NOT FromSapalletization
            DataTable purchaseOrderTable = palletTable.AsEnumerable().Where(dr => dr.NzInt("SourcePalletId") <= 0).CopyToDataTableElseClone();
            switch (chargeMethodId)
            {
                default:
                    return decimal.Zero;
                // *None* 
                case -1:
                    return decimal.One;
                case 23: // Per TCE 
                    return purchaseOrderTable.AsEnumerable().Sum(x => x.NzDec("PerTCE"));
                case 24: // Per Count
                    return purchaseOrderTable.AsEnumerable().Sum(x => x.NzDec("PerCount"));
                case 16: // KGs in Complete 
                    return purchaseOrderTable.AsEnumerable().Sum(x => x.NzDec("UnitWeight") * x.NzInt("Units"));
                case 10: // Number of complete pallets 
                    return purchaseOrderTable.AsEnumerable().GroupBy(dr => dr.NzStr("PalletNumber")).Count();
                case 17: // Units in complete
                    return purchaseOrderTable.AsEnumerable().Sum(x => x.NzDec("Units"));
            }
        }

        /// <summary>
        /// Calculate Percent of Purchase quantities for operational costs, this div cannot be calculated the same as the others
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public decimal CalculatePercentOfPurchaseQuantity(DataTable dt)
        {
            return dt.AsEnumerable().Sum(y => y.NzDec("Price") * y.NzDec("Quantity"));
        }

        /// <summary>
        /// Query the db for the Purchase Order cost calculation data based on the set of Purchase Order ids supplied
        /// </summary>
        /// <param name="purchaseOrderIds">Set of production and tipped Purchase Order ids</param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderCostCalculationData(IEnumerable<int> purchaseOrderIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in purchaseOrderIds.Distinct().InBatches(1000))
            {
                var fargs = new vw_PurchaseOrderCostCalculation.FilterArguments();
                fargs.set_PurchaseOrderIds("=", batch.ToList());
                dt.Merge(FetchPurchaseOrderCostCalculationData(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the purchase order cost calculation data based on the filter criteria
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderCostCalculationData(IFilterArguments fargs)
        {
            var dtPackrunLinesCostCalculationData = new vw_PurchaseOrderCostCalculation(mSysArgs, mDbTransaction);
            return dtPackrunLinesCostCalculationData.ListAsDataTable(fargs);
        }

        /// <summary>
        /// Query the db for the Purchase Order Sundry cost data based on the supplied ids
        /// </summary>
        /// <param name="purchaseOrderIds">Set of production and tipped Purchase Order ids</param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderOperationalCostsByPurchaseOrderIds(IEnumerable<int> purchaseOrderIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in purchaseOrderIds.Distinct().InBatches(1000))
            {
                PurchaseOrderSundryCost.FilterArguments fargs = new PurchaseOrderSundryCost.FilterArguments();

                fargs.set_PurchaseOrderIds("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchPurchaseOrderOperationalCosts(fargs));
            }

            return dt;
        }


        /// <summary>
        /// Query the db for the Purchase Order Sundry cost data based on the supplied ids
        /// </summary>
        /// <param name="purchaseOrderSundryCostIds">Set of Purchase Order Sundry cost ids</param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderOperationalCostsByIds(IEnumerable<int> purchaseOrderSundryCostIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in purchaseOrderSundryCostIds.Distinct().InBatches(1000))
            {
                PurchaseOrderSundryCost.FilterArguments fargs = new PurchaseOrderSundryCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());
                fargs.set_Exported("=", false);

                dt.Merge(FetchPurchaseOrderOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for Purchase Order Sundry costs
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new PurchaseOrderSundryCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<PurchaseOrderSundryCost>(new PurchaseOrder(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<PurchaseOrderSundryCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        /// <summary>
        /// Query the db for the purchase Order lines calculation data based on the set of purchase order ids supplied
        /// </summary>
        /// <param name="purchaseOrderIds">Set purchase order Ids</param>
        /// <returns></returns>
        public DataTable FetchPurchaseOrderLineData(IEnumerable<int> purchaseOrderIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in purchaseOrderIds.Distinct().InBatches(1000))
            {
                var fargs = new PurchaseOrderLine.FilterArguments();

                fargs.set_PurchaseOrderIds("=", batch.ToList());

                var cmd = new PurchaseOrderLine(mSysArgs, mDbTransaction).ListAsDataTableFull(fargs);
                dt.Merge(cmd);
            }

            return dt;
        }

        /// <summary>
        /// Method to recalculate the quantity on a master puchase order operational cost and recalculate the cost
        /// </summary>
        /// <param name="masterPurchaseOrderIds">Master Purchase Order ids to recalculate for</param>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForMasterPOByMasterPOIds(List<int> masterPurchaseOrderIds, DbTransaction tran = null) 
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForMasterPOByMasterPOIds(masterPurchaseOrderIds, tx));
                }

                mDbTransaction = tran;

                // 9: master purchase order
                FetchCostCalculationData(9, masterPurchaseOrderIds);
                CostData = FetchMasterPOOperationalCostsByMasterPOIds(masterPurchaseOrderIds) as DataTable;

                if (CostCalculationData.Rows.Count == 0 || CostData.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }


                return RecalculateQuantitiesForMasterPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

        }

        /// <summary>
        /// Method to recalculate the quantity on the selected master purchase order operational costs, and recalcualte the total cost
        /// </summary>
        /// <param name="costIds">Ids of the Master Purchase Order Operational Costs to recalcualte</param>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForMasterPurchaseOrders(List<int> costIds, DbTransaction tran = null)
        {
            try
            {

                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForMasterPurchaseOrders(costIds, tx));
                }

                mDbTransaction = tran;
       
                CostData = FetchMasterPOOperationalCostsByIds(costIds) as DataTable;

                if (CostData.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                var masterpurchaseOrderIds = CostData.AsEnumerable().Select(dr => dr.NzInt("MasterPurchaseOrderId")).Distinct();

                // fetch purchase order related costs
                FetchCostCalculationData(9, masterpurchaseOrderIds.ToList());

                return RecalculateQuantitiesForMasterPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Method to recalculate the quantity on the master purchase order operational costs and recalcualte the total cost
        /// </summary>
        /// <param name="tran">Current Transaction</param>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostsForMasterPurchaseOrders(DbTransaction tran = null)
        {
            try
            {
                if (CreateTransaction && tran == null)
                {
                    return Util.WrapActionInTransaction(mSysArgs, tx => RecalculateOperationalCostsForMasterPurchaseOrders(tx));
                }

                mDbTransaction = tran;

                // fetch data
                MasterPurchaseOrderOperationalCost.FilterArguments fargs = new MasterPurchaseOrderOperationalCost.FilterArguments();

                int daysBack = Registry.AppReg(mSysArgs, tran).OperationalCostsDaysBackToCalculate;

                if (UseService && daysBack > 0)
                    fargs.CreatedDateTimeRangeSet(fromDate: DateTime.Now.AddDays((-daysBack)), toDate: DateTime.Now);

                CostData = FetchMasterPurchaseOrderOperationalCosts(fargs);

                if (CostData.Rows.Count == 0)
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Good);
                }

                var masterPurchaseOrderIds = CostData.AsEnumerable().Select(dr => dr.NzInt("MasterPurchaseOrderId")).Distinct();

                // fetch purchase order related costs
                FetchCostCalculationData(9, masterPurchaseOrderIds.ToList());

                return RecalculateQuantitiesForMasterPurchaseOrder();

            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Method to recalculate the quantity on the master purchase order operational costs and recalcualte the total cost
        /// </summary>
        /// <returns></returns>
        private IMethodResult RecalculateQuantitiesForMasterPurchaseOrder()
        {
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);
            try
            {
                // group operational costs on the related purchase order to speed things up
                foreach (var masterPurchaseOrderGroup in CostData.AsEnumerable().GroupBy(dr => dr.NzInt("MasterPurchaseOrderId")))
                {
                    // copy cost styles just for the selected pack run.
                    var MasterTable = CostCalculationData.AsEnumerable()
                                                            .Where(dr => dr.NzInt("MasterPurchaseOrderId") == masterPurchaseOrderGroup.Key)
                                                            .CopyToDataTableElseClone();

                 
                    foreach (DataRow dr in masterPurchaseOrderGroup)
                    {
                        int characteristicParentId = dr.NzInt("ChargeMethodId");
                        int sundryCostTypeId = dr.NzInt("SundryCostTypeId");
                        int mptCostTypeId = dr.NzInt("MasterPurchaseOrderOperationalCostId");
                        bool allowManualQuantity = dr.Nz("AllowManualQuantity", false);

                        decimal quantity = 0;

                        if (!allowManualQuantity)
                        {
                            DataTable masterPurchaseOrderTable = new DataTable();

                            //Calculate quantity for all others
                            masterPurchaseOrderTable = ValidateDataRowsForOperationalCost(9, sundryCostTypeId, mptCostTypeId, MasterTable);
                            quantity = CalculateQuantityForMasterPOOperationalCost(characteristicParentId, masterPurchaseOrderTable);

                            //Update the quantity on the DataBase
                            new MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction).BulkUpdateFields(
                                new List<int>() { mptCostTypeId },
                                useTransaction: true,
                                new BulkUpdateField("Quantity", quantity)
                            ).ThrowIfError();

                            if (UseObjectEvents)
                                mSysArgs.ObjectEvents.ObjectChanged(nameof(MasterPurchaseOrderOperationalCost), Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit, null);
                        }
                    }
                }
                return new MethodResult(IMethodResult.MethodResultStatus.Good);
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Calculate the quantity for given operational cost and master purchase order
        /// </summary>
        /// <param name="masterPurchaseOrderId"></param>
        /// <param name="sundryCostTypeId"></param>
        /// <param name="operationalCostId"></param>
        /// <param name="isTemplate"></param>
        /// <returns></returns>
        public decimal CalculateQuantityForMasterPOOperationalCost(int masterPurchaseOrderId, int sundryCostTypeId, int operationalCostId, bool isTemplate = false)
        {
            // copy DataTable for the given master purchase order 
            if (CostCalculationData != null)
                FetchCostCalculationData(
                    9, 
                    new List<int>() { masterPurchaseOrderId });

            SundryCostType.FilterArguments fargs = new SundryCostType.FilterArguments();
            fargs.set_Id("=", sundryCostTypeId);

            int characteristicParentId = RadQueryBuilderUtils.BuildQuery(new SundryCostType(mSysArgs, mDbTransaction))
                .Select<SundryCostType>("ChargeMethodId")
                .ExecuteScaler<int>(fargs);

            // 5: master purchase order template line, 9: master purchase order
            int parentIdx = isTemplate 
                ? 5
                : 9;

            DataTable dtCost = ValidateDataRowsForOperationalCost(
                parentIdx, 
                sundryCostTypeId, 
                operationalCostId, 
                CostCalculationData);
            return CalculateQuantityForMasterPOOperationalCost(characteristicParentId, dtCost);
        }

        /// <summary>
        /// Calculate the quantity for the master purchase order operational cost given the selected characteristic parent id and datatable
        /// </summary>
        /// <param name="chargeMethodId">Charge method that will determine how the quantity will be calculated</param>
        /// <param name="palletTable">palletTable containg ids for the related entities found through pallet, despatch on a uqique line stylenumber/ handling unit level</param>
        /// <returns></returns>
        public decimal CalculateQuantityForMasterPOOperationalCost(int chargeMethodId, DataTable palletTable)
            {
                switch(chargeMethodId)
                {
                    case 15: // Amount
                        return palletTable.AsEnumerable().Sum(y => y.NzDec("Price") * y.NzDec("Quantity"));
                    case 16: // Unit Weight
                        return palletTable.AsEnumerable().Sum(x => x.NzDec("WeightOfPacks"));
                    case 17: // CountOfPacks
                        return palletTable.AsEnumerable().Sum(x => x.NzDec("CountOfPacks"));
                    case 10: // CountOfPallets
                        return palletTable.AsEnumerable().Sum(dr => dr.NzInt("CountOfPallets"));
                    case 24: // FruitPerPack
                        return palletTable.AsEnumerable().Sum(x => x.NzDec("FruitPerPack") * x.NzDec("CountOfPacks"));
                    case 23: // TCE
                        return palletTable.AsEnumerable().Sum(x => x.NzDec("TCE") * x.NzInt("CountOfPacks"));
                    default:
                        if(chargeMethodId == -1) // *None*
                        {
                            return decimal.One;
                        }    
                        return decimal.Zero;

                }                            
            }


        /// <summary>
        /// Query the db for the master purchase order operational cost data based on the supplied ids
        /// </summary>
        /// <param name="costIds">Set of master purchase order operational cost ids</param>
        /// <returns></returns>
        public object FetchMasterPOOperationalCostsByIds(IEnumerable<int> costIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in costIds.Distinct().InBatches(1000))
            {
                MasterPurchaseOrderOperationalCost.FilterArguments fargs = new MasterPurchaseOrderOperationalCost.FilterArguments();

                fargs.set_Ids("=", batch.ToList());

                dt.Merge(FetchMasterPurchaseOrderOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query the db for the master purchase order operational cost data based on the supplied ids
        /// </summary>
        /// <param name="masterPurchaseOrderIds">Set of production and tipped Master Purchase Order ids</param>
        /// <returns></returns>
        public object FetchMasterPOOperationalCostsByMasterPOIds(IEnumerable<int> masterPurchaseOrderIds)
        {
            DataTable dt = new DataTable();

            foreach (var batch in masterPurchaseOrderIds.Distinct().InBatches(1000))
            {
                MasterPurchaseOrderOperationalCost.FilterArguments fargs = new MasterPurchaseOrderOperationalCost.FilterArguments();

                fargs.set_MasterPurchaseOrderIds("=", batch.ToList());

                dt.Merge(FetchMasterPurchaseOrderOperationalCosts(fargs));
            }

            return dt;
        }

        /// <summary>
        /// Query db for Master Purchase Order operational costs
        /// </summary>
        /// <param name="fargs">filter argument for the costs</param>
        /// <returns></returns>
        public DataTable FetchMasterPurchaseOrderOperationalCosts(IFilterArguments fargs)
        {
            return RadQueryBuilderUtils.BuildQuery(new MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction))
                .SelectAll()
                .InnerJoin<MasterPurchaseOrderOperationalCost>(new MasterPurchaseOrder(mSysArgs, mDbTransaction), "", "")
                .InnerJoin<MasterPurchaseOrderOperationalCost>(new SundryCostType(), "", "")
                .Execute(fargs, false, false);
        }

        public DataTable ValidateDataRowsForOperationalCost(int characteristicParentId, int sundryCostTypeId, int operationalCostId, DataTable toCompareWith)
        {
            if (Registry.AppReg(mSysArgs, mDbTransaction).EnableCostCharsV2)
            {
                if (CalculateUsingTemplateCharacteristics)
                {
                    // master purchase order template line
                    characteristicParentId = 5;
                    operationalCostId = OperationalCostTemplateLineId;
                }

                if (operationalCostId <= 0) return toCompareWith;
                return OperationalCostCharacteristicComparer.ValidateDataRowsForOperationalCost(
                    mSysArgs, 
                    mDbTransaction,
                    (CharacteristicParent.CharacteristicParentIndex)characteristicParentId, 
                    operationalCostId, 
                    toCompareWith);
            }
            else
            {
                if (sundryCostTypeId <= 0) return toCompareWith;
                return ValidateOperationalCostTypeCharacteristics(sundryCostTypeId, toCompareWith);
            }
        }

        public DataTable ValidateOperationalCostTypeCharacteristics(int sundryCostTypeId, DataTable toCompareWith)
        {

            DataTable validatedTable = toCompareWith.Clone();

            int[] gradeIds = new SundryCostTypeGrade(mSysArgs, mDbTransaction).ListAsDataTableBySundryCostTypeId(sundryCostTypeId, DateTime.Now).AsEnumerable().Select(dr => dr.NzInt("GradeId")).ToArray();
            int[] produceIds = new SundryCostTypeProduce(mSysArgs, mDbTransaction).ListAsDataTableBySundryCostTypeId(sundryCostTypeId, DateTime.Now).AsEnumerable().Select(dr => dr.NzInt("ProduceId")).ToArray();
            int[] handlingUnitIds = new SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction).ListAsDataTableBySundryCostTypeId(sundryCostTypeId, DateTime.Now).AsEnumerable().Select(dr => dr.NzInt("HandlingUnitId")).ToArray();

            foreach (DataRow dr in toCompareWith.Rows)
            {
                if (gradeIds.Contains(dr.NzInt("GradeId")) || gradeIds.Count() <= 0)
                {
                    if (produceIds.Contains(dr.NzInt("ProduceId")) || produceIds.Count() <= 0)
                    {
                        if (handlingUnitIds.Contains(dr.NzInt("HandlingUnitId")) || handlingUnitIds.Count() <= 0)
                        {
                            validatedTable.Rows.Add(dr.ItemArray);
                        }
                    }
                }
            }

            return validatedTable;
        }

        public DataTable CalculateQuantitiesForPaymentPool(int paymentPoolId, IFilterArguments args)
        {
            try
            {
                IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);

                PaymentPoolOperationalCost.FilterArguments fargs = new PaymentPoolOperationalCost.FilterArguments();
                fargs.set_PaymentPoolId("=", paymentPoolId);

                DataTable ppData = RadQueryBuilderUtils.BuildQuery(new PaymentPoolOperationalCost(mSysArgs, mDbTransaction))
                .InnerJoin<PaymentPoolOperationalCost>(new SundryCostType(), "", "")
                .InnerJoin<SundryCostType>(new ChargeMethod(), "", "")
                .SelectAll()
                .Execute(fargs);

                PaymentPool ppObj = new PaymentPool(mSysArgs);
                ppObj.OpenRecord(paymentPoolId);

                decimal gstRate = GSTRate.GetGSTRate(ppObj.PaymentRun.StartDate, mSysArgs);

                DataTable costTable = GetPackedTippedPaymentPoolData(args);

                List<string> groupFields = new List<string>();
                groupFields.Add("SundryCostTypeId");
                groupFields.Add("Rate");
                groupFields.Add("PaymentPoolOperationalCostId");

                DataTable dtOut = new DataTable();
                dtOut.Columns.Add("ProductId", typeof(int));
                dtOut.Columns.Add("PackrunId", typeof(int));
                dtOut.Columns.Add("SundryCostTypeId", typeof(int));
                dtOut.Columns.Add("ChargeMethodId", typeof(int));
                dtOut.AddColumn("IsWeightBased", false);
                dtOut.AddColumn("ConvertToTons", false);
                dtOut.Columns.Add("Cost", typeof(decimal));
                dtOut.Columns.Add("Quantity", typeof(decimal));

                foreach (var gc in ppData.AsEnumerable().GroupBy(dr => DorleZa.BusinessObjects.Util.GroupData(dr, groupFields.ToArray())))
                {
                    var data = gc.First();

                    int chargeMethodId = data.NzInt("ChargeMethodId");
                    int sundryCostTypeId = data.NzInt("SundryCostTypeId");
                    decimal rate = data.NzDec("Rate");
                    bool gstApplicable = data.Nz("GstApplicable", false);
                    bool isWeightBased = data.Nz("IsWeightBased", false);
                    bool isConverToTon = data.Nz("ConvertToTons", false);
                    decimal quantity = 0;

                    foreach (var g in costTable.AsEnumerable().GroupBy(dr => new { ProductId = dr.NzInt("ProductId"), PackrunId = dr.NzInt("PackrunId"), TippedPackrunId = dr.NzInt("TippedPackrunId") }))
                    {
                        int iPR = (g.Key.PackrunId == -1) ? g.Key.TippedPackrunId : g.Key.PackrunId;
                        DataTable dt = g.CopyToDataTable();

                        quantity = CalculateQuantityForPackrunOperationalCost(chargeMethodId, iPR, dt);
                        decimal cost = rate * quantity;
                        if(gstApplicable)
                        {
                            cost = cost * ((1 + (gstRate / 100)));
                        }

                        DataRow drNew = dtOut.NewRow();
                        drNew["PackrunId"] = iPR;
                        drNew["ProductId"] = g.Key.ProductId;
                        drNew["SundryCostTypeId"] = sundryCostTypeId;
                        drNew["ChargeMethodId"] = chargeMethodId;
                        drNew["IsWeightBased"] = isWeightBased;
                        drNew["ConvertToTons"] = isConverToTon;
                        drNew["Cost"] = cost;
                        drNew["Quantity"] = quantity;
                        dtOut.Rows.Add(drNew);
                    }
                }
                
                return dtOut;
            }
            catch
            {
                return null;
            }
        }

        public DataTable GetPackedTippedPaymentPoolData(IFilterArguments args)
        {
            List<Torvovia.Core.FilterParameter> fpDate = new List<Torvovia.Core.FilterParameter>();

            foreach(var param in args.FilterParameters)
            {
                param.TableName = "vw_PackrunOperationalCostData";
                if(param.FieldName.Contains("Date"))
                {
                    fpDate.Add((FilterParameter)param);
                }
            }

            string query = @"SELECT vw_PackrunOperationalCostData.PackID, vw_PackrunOperationalCostData.PalletId, vw_PackrunOperationalCostData.ProductId, vw_PackrunOperationalCostData.GradeId, vw_PackrunOperationalCostData.BrandId, vw_PackrunOperationalCostData.ProduceId, vw_PackrunOperationalCostData.HandlingUnitId, vw_PackrunOperationalCostData.GrowingMethodId, vw_PackrunOperationalCostData.PackTypeId, vw_PackrunOperationalCostData.VarietyId, 
                         vw_PackrunOperationalCostData.ProductSizeId, vw_PackrunOperationalCostData.ProduceId, vw_PackrunOperationalCostData.ItemBrandId, vw_PackrunOperationalCostData.ProductGroupId, vw_PackrunOperationalCostData.FruitLabelId, vw_PackrunOperationalCostData.PackedOnDate, vw_PackrunOperationalCostData.PackJobID, vw_PackrunOperationalCostData.TippedPackrunId, vw_PackrunOperationalCostData.Weight, 
                         vw_PackrunOperationalCostData.HarvestDate, vw_PackrunOperationalCostData.PackedOnDate, vw_PackrunOperationalCostData.FruitPerPack, vw_PackrunOperationalCostData.TCE, vw_PackrunOperationalCostData.PackrunID, vw_PackrunOperationalCostData.SupplierID, 
                         vw_PackrunOperationalCostData.MarketerID, vw_PackrunOperationalCostData.SubVarietyID FROM   vw_PackrunOperationalCostData INNER JOIN
                                dbo.Packrun ON vw_PackrunOperationalCostData.PackrunID = dbo.Packrun.PackrunId INNER JOIN
                                dbo.Packrun AS TippedPackrun ON vw_PackrunOperationalCostData.TippedPackrunId = TippedPackrun.PackrunId";

            if (args.FilterParameters.Any(x => x.FieldName.Contains("Date")))
                args.FilterParameters = args.FilterParameters.Where(x => !x.FieldName.Contains("Date")).ToList();

            string whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(args);

            DateTime sDate = (DateTime)fpDate.Where(x => x.ParameterName.Contains("From")).FirstOrDefault().FieldValue;
            DateTime eDate = (DateTime)fpDate.Where(x => x.ParameterName.Contains("To")).FirstOrDefault().FieldValue;


            whereClause += " AND (TippedPackrun.StartDateTime >= @StartDate AND TippedPackrun.StartDateTime <= @EndDate OR Packrun.StartDateTime >= @StartDate AND Packrun.StartDateTime <= @EndDate)";

            Database db = mSysArgs.Db;

            using (DbCommand dbCmd = Torvovia.Core.Data.CreateCommand(db, mDbTransaction, args, query, whereClause))
            {
                db.AddInParameter(dbCmd, "@StartDate", DbType.Date, sDate);
                db.AddInParameter(dbCmd, "@EndDate", DbType.Date, eDate);

                return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd);
            }
        }

        /// <summary>
        /// A macro function that initiates a scanning and update procedure for all operational cost types in the system.
        /// </summary>
        /// <returns></returns>
        public IMethodResult RecalculateOperationalCostQuantities()
        {
            try
            {
                //Recalcuate quantities on unstored despatch costs
                RecalculateDespatchOperationalCosts()
                    .ThrowIfError();

                //Recalcuate quantities on unstored credit note costs
                RecalculateCreditNoteOperationalCosts()
                    .ThrowIfError();

                // Recalcuate quantities on unstored purchase order costs
                RecalculateOperationalCostsForPurchaseOrders()
                    .ThrowIfError();

                //Recalculate quantities on unstored packrun costs
                RecalculatePackrunOperationalCosts()
                    .ThrowIfError();

                // Recalcuate quantities on unstored debit note costs
                RecalculateDebitNoteOperationalCosts()
                    .ThrowIfError();
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Good);
        }

        /// <summary>
        /// This can be called from anywhere the cost quantity needs recalculate based on a single characteristic parent id. Supply List<costIds> as purchaseOrderSundryCost Ids, despatchSundryCost Ids e.t.c
        /// Pass in the <characteristicParentId> associated with the list of <costIds> to determine what type of cost this is to select the correct table.
        /// </summary>
        /// <param name="characteristicParent"> The operational cost characteristic parent </param>
        /// <param name="costIds"> List of Ids to Recalcuate the quantity and cost of </param>
        /// <param name="dbTrans">Current Transaction</param>
        /// <returns></returns>
        public static IMethodResult RecalculateCostQuantitiesByCharacteristicParentId(ICharacteristicParent characteristicParent, List<int> costIds, DbTransaction dbTrans)
        {
            if (!(characteristicParent is BaseBusinessClass))
            {
                throw new ArgumentException("Error recalculating quantities by characteristic parent: Characteristic parent is not a business object.");
            }

            BaseBusinessClass bbc = (BaseBusinessClass)characteristicParent;
            ISystemArguments sysArgs = bbc.SysArgs;

            bool WasCacheStarted = false;

            // Create an object of the class stoed in the characteristic
            OperationalCostCalculator opsCostCalculator = new OperationalCostCalculator(sysArgs, dbTrans) { UseObjectEvents = true };
            IMethodResult result = new MethodResult(IMethodResult.MethodResultStatus.Good);

            try
            {
                if (sysArgs.ObjectEvents.IsCacheStarted)
                {
                    WasCacheStarted = true;
                }

                if (!WasCacheStarted)
                {
                    sysArgs.ObjectEvents.CacheStart();
                }

                bool useStoredCosts = Registry.AppReg(sysArgs, dbTrans).UseStoredCosts;

                Type boType = bbc.GetType();

                if (boType == typeof(DespatchSundryCost))
                {

                    //Recalculate despatch operational costs
                    opsCostCalculator.RecalculateDespatchOperationalCosts(costIds, dbTrans).ThrowIfError();
                }
                else if (boType == typeof(CreditNoteOperationalCost))
                {
                    result = opsCostCalculator.RecalculateCreditNoteOperationalCosts(costIds, dbTrans);
                }
                else if (boType == typeof(DebitNoteOperationalCost))
                {
                     result = opsCostCalculator.RecalculateDebitNoteOperationalCosts(costIds, dbTrans);
                }
                else if (boType == typeof(PackrunOperationalCost))
                {
                    result = opsCostCalculator.RecalculatePackrunOperationalCosts(costIds, dbTrans);
                }

                else if (boType == typeof(PurchaseOrderSundryCost))
                {
                    result = opsCostCalculator.RecalculateOperationalCostsForPurchaseOrders(costIds, dbTrans);
                }
                else if (boType == typeof(MasterPurchaseOrderOperationalCost))
                {
                    result = opsCostCalculator.RecalculateOperationalCostsForMasterPurchaseOrders(costIds, dbTrans);
                }
                else if (boType == typeof(PaymentAccountOperationalCost))
                {
                    ReturnValue<IEnumerable<int>> parentIds = characteristicParent.FetchParentIds(costIds);
                    parentIds.Result.ThrowIfError();
                    IEnumerable<int> masterpurchaseOrderIds = parentIds.Value;

                    // Payment Accounts uses both stored costs and service based recalcuations. Stored costs do not currently recalculate the payment top up lines., 
                    if (useStoredCosts && Registry.AppReg(sysArgs, dbTrans).UsePaymentAccounts)
                    {
                        result = PaymentAccountOperationalCost.FlagPaymentAccountForCostRecalculation(sysArgs, dbTrans, masterpurchaseOrderIds.Distinct());
                        result.ThrowIfError();
                    }
                }


                if (!WasCacheStarted)
                {
                    sysArgs.ObjectEvents.CacheObjectTypeCommit();
                }
            }
            catch (MethodResultException ex)
            {
                if (!WasCacheStarted)
                {
                    sysArgs.ObjectEvents.CacheDrop();
                }
                return ex.MethodResult;
            }
            catch (System.Exception ex)
            {
                if (!WasCacheStarted)
                {
                    sysArgs.ObjectEvents.CacheDrop();
                }
                return new MethodResult(ex);
            }

            return result;
        }

        /// <summary>
        /// Query the db for cost calculation data
        /// </summary>
        /// <param name="characteristicParentId">Characteristic parent the ids belong to</param>
        /// <param name="parentIds">Ids of the parent records</param>
        /// <returns></returns>
        private DataTable FetchCostCalculationData(int characteristicParentId, List<int> parentIds)
        {
            IOperationalCostClass prnt_bo;
            // 9: master purchase order
            if (characteristicParentId == 9)
            {
                prnt_bo = new MasterPurchaseOrder(mSysArgs, mDbTransaction);
            }
            else
            {
                throw new NotImplementedException("Unable to fetch cost calculation data because it is not implemented.");
            }

            DataTable returnValue = new DataTable();
            
            foreach(var batch in parentIds.InBatches(2000))
            {
                returnValue.Merge(prnt_bo.FetchCostCalculationData(batch.ToList()));
            }

            CostCalculationData = returnValue;
            return returnValue;
        }
    
        
        public static DataTable FetchOperationalCosts(ISystemArguments sysArgs, DbTransaction tran, DorleZa.BusinessObjects.vw_OperationalCosts.FilterArguments fargs)
        {
            return new vw_OperationalCosts(sysArgs, tran).ListAsDataTable(fargs);
        }


        public static DataTable FetchGroupedOperationalCosts(ISystemArguments sysArgs, DbTransaction tran, DorleZa.BusinessObjects.vw_OperationalCosts.FilterArguments fargs)
        {
            return new vw_OperationalCosts(sysArgs, tran).ListAsGroupedDataTable(fargs);
        }
    }
}
