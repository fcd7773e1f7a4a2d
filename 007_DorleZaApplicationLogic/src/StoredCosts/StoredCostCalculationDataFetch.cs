/*
 * Gathers the rows needed to compute stored costs for pallet lines, and the cost lines to be
 * spread over them, by running hand-built SQL through the static helpers imported from
 * Torvovia.Core.Data. FetchStoredCostCalculationData runs a despatch, tipped and packed packrun
 * query. It then merges in the credit note and debit note queries, so the caller gets one table
 * with each row tagged by a CharacteristicParentId. BuildWhereClause supplies the shared filter
 * prefix for those queries. FetchCostsForCalculation is separate and returns the cost lines from
 * four cost tables. Every command shares the system arguments and the optional transaction given
 * to the constructor.
 */
using System.Data;
using System.Data.Common;
using Torvovia.Interfaces;
using Torvovia.Core;
using DorleZa.BusinessObjects;
using static Torvovia.Core.Data;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    /// <summary>
    /// Object with the specific methods for fetching the data required for stored cost calculations.
    /// </summary>
    public class StoredCostCalculationDataFetch
    {
        /// <summary>
        /// Gives access to the database through its Db member for CreateCommand, and is passed to
        /// ExecuteDataTable on every query.
        /// </summary>
        private ISystemArguments _sysArgs;
        /// <summary>
        /// May be null, which is the constructor default; the same value is handed to every
        /// CreateCommand and ExecuteDataTable call, so all queries from one instance run under the
        /// same transaction, or under none.
        /// </summary>
        private DbTransaction _dbTrans;

		/// <summary>
		/// Constructor for a new instance of the StoredCostCalculationDataFetch object.
		/// </summary>
		/// <param name="sysArgs"></param>
		/// <param name="dbTrans"></param>
		public StoredCostCalculationDataFetch(ISystemArguments sysArgs, DbTransaction dbTrans = null)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

		/// <summary>
		/// Method to fetch all the data required for stored cost calculations.
		/// </summary>
		/// <param name="fargs"></param>
		/// <returns></returns>
		public DataTable FetchStoredCostCalculationData(StoredCostCalculationFilterArguments fargs)
        {
            // Starts empty and receives the rows of the main, credit and debit queries through
            // Merge. The first Merge also gives it its columns.
            DataTable DT = new DataTable();
            // Built once and spliced into all three CTE branches below. Because it always ends in
            // " WHERE " or " AND ", each splice is followed directly by an EXISTS condition.
            string sWhere = BuildWhereClause(fargs);

            // The CTE produces one row per parent and pallet line. Despatch rows carry
            // CharacteristicParentId 1 and packrun rows carry 4, split into tipped (IsTippedData
            // 1, keyed by Pallet.TippedPackrunId) and packed (keyed by PackJob.PackrunID). Each
            // branch's IN subquery picks parents with at least one filtered pallet line and at
            // least one cost row, and then returns every pallet line of that parent. UNION drops
            // rows repeated across branches. For despatches, Quantity is the count of that
            // despatch's packs matched to the line, not the line total.
            string sqlstatement = @"
                with cte_PalletLineData AS (
                    /* Despatch Pallet Lines */
                    SELECT 
			            1 AS CharacteristicParentId,
			            BasePackQuery.UniqueParentId,
			            PalletLine.PalletLineId,
			            0 AS IsTippedData,
			            CAST(COUNT(BasePackQuery.PackId) AS DECIMAL(18, 6)) AS Quantity
		            FROM
		            (
                        SELECT
					        DespatchPack.DespatchId AS UniqueParentId
					        , P1.PackId
					        , ISNULL(SupplierReceipt.SupplierReceiptId, -1) AS SupplierInwardsReceiptId
			            FROM
					        DespatchPack
					        INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchId
					        INNER JOIN Pack P1 ON P1.PackId = DespatchPack.PackId 
					        LEFT OUTER JOIN
					        (
						        SELECT
                                        SupPack.PackId,
								        MAX(InwardsReceipt.InwardsReceiptId) AS SupplierReceiptId
						        FROM
								        Pack SupPack
								        INNER JOIN InwardsReceiptPack ON InwardsReceiptPack.PackId = SupPack.PackId
								        INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId
						        WHERE
								        InwardsReceipt.InwardsReceiptTypeId = 2
						        GROUP BY
								        SupPack.PackID
					        ) 
					        AS SupplierReceipt ON P1.PackID = SupplierReceipt.PackID
                        WHERE
							DespatchPack.DespatchId IN (
								SELECT DespatchId
								FROM
									PalletLine INNER JOIN
									DespatchPack ON DespatchPack.PalletId = PalletLine.PalletId INNER JOIN
									Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
									Planting ON Planting.PlantingId = Batch.PlantingId INNER JOIN
									SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
                                " + sWhere + @"
                                EXISTS (SELECT DespatchSundryCostId FROM DespatchSundryCost WHERE DespatchSundryCost.DespatchId = DespatchPack.DespatchId)
                            )
		            ) 
		            AS BasePackQuery
                    INNER JOIN Pack ON Pack.PackId = BasePackQuery.PackId
                    INNER JOIN PalletLine ON PalletLine.PalletId = Pack.PalletID
					    AND PalletLine.ProductId = Pack.ProductID
					    AND PalletLine.BatchId = Pack.BatchId
					    AND PalletLine.PackJobId = Pack.PackJobID
					    AND PalletLine.PackrunQcLotId = Pack.PackrunQcLotId
					    AND PalletLine.PackDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate))
					    AND PalletLine.HarvestDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate))
					    AND PalletLine.DisplayUntilDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.DisplayUntilDate))
					    AND PalletLine.BestBeforeDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.BestBeforeDate))
					    AND PalletLine.FairTrade = Pack.FairTrade 
					    AND PalletLine.PickerId = Pack.PickerId 
					    AND PalletLine.PickRateId = Pack.PickRateId 
					    AND PalletLine.FieldPackQualityId = Pack.FieldPackQualityId 
					    AND PalletLine.SupplierInwardsReceiptId = BasePackQuery.SupplierInwardsReceiptId
                    GROUP BY
						BasePackQuery.UniqueParentId
						, PalletLine.PalletLineId

                    UNION
                    /* Tipped Pallet Lines */
                    SELECT
                        4 AS CharacteristicParentId,
                        Pallet.TippedPackrunId AS UniqueParentId,
                        PalletLineId,
                        1 AS IsTippedData,
                        Palletline.Quantity
                    FROM PalletLine INNER JOIN
                        Pallet ON Pallet.PalletId = PalletLine.PalletId
                    WHERE
                        Pallet.TippedPackrunId IN (
                            SELECT Pallet.TippedPackrunId
                            FROM PalletLine INNER JOIN
                                Pallet ON Pallet.PalletId = PalletLine.PalletId INNER JOIN
                                Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                                Planting ON Planting.PlantingId = Batch.PlantingId INNER JOIN
                                SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
                            " + sWhere + @"
                                EXISTS (SELECT PackrunOperationalCostId FROM PackrunOperationalCost WHERE PackrunOperationalCost.PackrunId = Pallet.TippedPackrunId)
                        )

                    UNION
                    /* Packed Pallet Lines */
                    SELECT
                        4 AS CharacteristicParentId,
                        PackJob.PackrunID AS UniqueParentId,
                        PalletLineId,
                        0 AS IsTippedData,
                        Palletline.Quantity
                    FROM PalletLine INNER JOIN
                        PackJob ON PackJob.PackJobId = PalletLine.PackJobId
                    WHERE
                        PackJob.PackJobId IN (
                            SELECT PackJob.PackJobId
                            FROM PalletLine INNER JOIN
                                PackJob ON PackJob.PackJobId = PalletLine.PackJobId INNER JOIN
                                Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                                Planting ON Planting.PlantingId = Batch.PlantingId INNER JOIN
                                SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
                            " + sWhere + @"
                                EXISTS (SELECT PackrunOperationalCostId FROM PackrunOperationalCost WHERE PackrunOperationalCost.PackrunId = PackJob.PackrunId)
                        )
                )";

            // Enriches each CTE row with product, planting and supplier attributes. TCE is
            // Quantity times Product.TCE, so 40 packs at 1.5 gives 60, and Count is FruitPerPack
            // times Quantity, so 12 per pack gives 480. PortionOfPallet divides Quantity by the
            // summed quantity of all lines on the same pallet, so 30 of 120 gives 0.25. A pallet
            // total of zero is replaced by 1 to avoid division by zero. The pack-to-line joins
            // compare dates through DATEADD(dd, 0, DATEDIFF(dd, 0, x)), which drops the time of
            // day, so a pack stamped mid-afternoon matches a line dated midnight of that day.
            sqlstatement += @"            
            SELECT
                cte_PalletLineData.CharacteristicParentId, cte_PalletLineData.UniqueParentId,
                PalletLine.PalletLineId, cte_PalletLineData.Quantity, cte_PalletLineData.Quantity * Product.TCE AS TCE, PalletLine.Weight,
                Product.FruitPerPack * cte_PalletLineData.Quantity AS Count, Product.VarietyId, Product.GradeId, Product.ProduceId, Product.HandlingUnitId,
                Product.PackTypeId, Product.ProductSizeId, Product.BrandID, Product.ProductGroupID, Product.FruitLabelId, Product.ItemBrandId, Planting.SubVarietyId,
                PalletLine.PackDate AS [PackedOnDate], PalletLine.HarvestDate, Product.GrowingMethodId, SupplierId,
                PackJob.PackRunId, cte_PalletLineData.IsTippedData, (cte_PalletLineData.Quantity) / CASE WHEN PalletTotal.TotalQuantity = 0 THEN 1 ELSE PalletTotal.TotalQuantity END AS PortionOfPallet
            FROM
                Product
                INNER JOIN PalletLine ON Product.ProductId = PalletLine.ProductId
                INNER JOIN cte_PalletLineData ON cte_PalletLineData.PalletLineId = PalletLine.PalletLineId
				INNER JOIN Batch ON Batch.BatchId = PalletLine.BatchId
                INNER JOIN Planting ON Batch.PlantingID = Planting.PlantingId
                INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                INNER JOIN PackJob ON PalletLine.PackJobID = PackJob.PackJobID
                INNER JOIN (
                    SELECT PL.PalletId, SUM(PL.Quantity) AS TotalQuantity
                    FROM PalletLine PL
                    GROUP BY PL.PalletId
                ) AS PalletTotal ON PalletTotal.PalletId = PalletLine.PalletId
            ";

            // This command holds only the main query. The credit and debit fetches build and
            // dispose of their own commands, even though they run inside this using block.
            using (DbCommand cmd = CreateCommand(_sysArgs.Db, _dbTrans, fargs, sqlstatement))
            {
                // This is the first Merge into the empty table, so the main query's columns become
                // the schema. The later merges line up with it by column name, which is why the
                // credit and debit queries alias their columns to the same names.
                DT.Merge(ExecuteDataTable(_sysArgs, _dbTrans, cmd));
                // Adds the rows with CharacteristicParentId 2 (credit notes). They are appended
                // after the despatch and packrun rows.
                DT.Merge(FetchCreditCostCalculationData(fargs));
                // Adds the rows with CharacteristicParentId 8 (debit notes), last.
                DT.Merge(FetchDebitCostCalculationData(fargs));
            }

            // Holds the main query's rows followed by the credit and debit rows. If nothing
            // matched, it may have no rows.
            return DT;
        }

        /// <summary>
        /// Method to fetch all the data required for credit note stored cost calculations.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        private DataTable FetchCreditCostCalculationData(StoredCostCalculationFilterArguments fargs)
        {
            // Unlike the main query, this groups packs directly. Quantity is the number of
            // credited packs per credit note and pallet line, and Weight is the summed pack weight
            // rather than PalletLine.Weight. The pack dates are reduced to whole days both in the
            // select list and in the GROUP BY, so packs from different times on the same day fall
            // into one row. A pack with no inwards receipt of type 2 gets -1 through ISNULL, and
            // it then matches only a pallet line whose SupplierInwardsReceiptId is -1.
            string sqlstatement = @"
            SELECT 
                2 AS CharacteristicParentId, BasePackQuery.UniqueParentId,
                PalletLine.PalletLineId, 
                CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) AS Quantity, 
                CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) * Product.TCE AS TCE, 
                SUM(Pack.Weight) AS Weight,
                Product.FruitPerPack * CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) AS Count, Product.VarietyId, Product.GradeId, Product.ProduceId, Product.HandlingUnitId,
                Product.PackTypeId, Product.ProductSizeId, Product.BrandID, Product.ProductGroupID, Product.FruitLabelId, Product.ItemBrandId, Planting.SubVarietyId,
                DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)) AS PackedOnDate, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)) AS HarvestDate, Product.GrowingMethodId, SupplierModule.SupplierId,
                PackJob.PackRunId, 0 AS IsTippedData, (CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6))) / CASE WHEN PalletTotal.TotalQuantity = 0 THEN 1 ELSE PalletTotal.TotalQuantity END AS PortionOfPallet
		    FROM
		    (
                SELECT
			        CreditNoteLine.CreditNoteId AS UniqueParentId
			        , P1.PackId
			        , ISNULL(SupplierReceipt.SupplierReceiptId, -1) AS SupplierInwardsReceiptId
			    FROM
			        CreditPack
					INNER JOIN CreditNoteLine ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId
			        INNER JOIN Pack P1 ON P1.PackId = CreditPack.PackId 
			        LEFT OUTER JOIN
			        (
				        SELECT
                                SupPack.PackId,
						        MAX(InwardsReceipt.InwardsReceiptId) AS SupplierReceiptId
				        FROM
						        Pack SupPack
						        INNER JOIN InwardsReceiptPack ON InwardsReceiptPack.PackId = SupPack.PackId
						        INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId
				        WHERE
						        InwardsReceipt.InwardsReceiptTypeId = 2
				        GROUP BY
						        SupPack.PackID
			        ) 
			        AS SupplierReceipt ON P1.PackID = SupplierReceipt.PackID
                WHERE
                    CreditNoteLine.CreditNoteId IN (
                        SELECT CreditNoteId
                        FROM
                            PalletLine INNER JOIN
                            CreditPack ON CreditPack.PalletId = PalletLine.PalletId INNER JOIN
                            CreditNoteLine ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId INNER JOIN
                            Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                            Planting ON Planting.PlantingId = Batch.PlantingId INNER JOIN
                            SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
                        " + BuildWhereClause(fargs) + @"
                            EXISTS(SELECT CreditNoteOperationalCostId FROM CreditNoteOperationalCost WHERE CreditNoteOperationalCost.CreditNoteId = CreditNoteLine.CreditNoteId)
                    )
		    ) 
		    AS BasePackQuery
            INNER JOIN Pack ON Pack.PackId = BasePackQuery.PackId
			INNER JOIN PalletLine ON PalletLine.PalletId = Pack.PalletID
				AND PalletLine.ProductId = Pack.ProductID
				AND PalletLine.BatchId = Pack.BatchId
				AND PalletLine.PackJobId = Pack.PackJobID
				AND PalletLine.PackrunQcLotId = Pack.PackrunQcLotId
				AND PalletLine.PackDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate))
				AND PalletLine.HarvestDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate))
				AND PalletLine.DisplayUntilDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.DisplayUntilDate))
				AND PalletLine.BestBeforeDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.BestBeforeDate))
				AND PalletLine.FairTrade = Pack.FairTrade 
				AND PalletLine.PickerId = Pack.PickerId 
				AND PalletLine.PickRateId = Pack.PickRateId 
				AND PalletLine.FieldPackQualityId = Pack.FieldPackQualityId 
				AND PalletLine.SupplierInwardsReceiptId = BasePackQuery.SupplierInwardsReceiptId
			INNER JOIN Product ON Product.ProductId = PalletLine.ProductId
			INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId
			INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
			INNER JOIN PackJob ON PalletLine.PackJobID = PackJob.PackJobID
			INNER JOIN (
				SELECT PL.PalletId, SUM(PL.Quantity) AS TotalQuantity
				FROM PalletLine PL
				GROUP BY PL.PalletId
			) 
			AS PalletTotal ON PalletTotal.PalletId = PalletLine.PalletId
            GROUP BY
                BasePackQuery.UniqueParentId,
                PalletLine.PalletLineId, PalletLine.Quantity,
                Product.TCE, Product.FruitPerPack, Product.VarietyId, Product.GradeId, Product.ProduceId, Product.HandlingUnitId, Product.PackTypeId, Product.ProductSizeId, Product.BrandID,
                Product.ProductGroupID, Product.FruitLabelId, Product.ItemBrandId, Planting.SubVarietyId, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)), DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)), Product.GrowingMethodId, SupplierModule.SupplierId,
                PackJob.PackRunId, PalletTotal.TotalQuantity
            ";

            // BuildWhereClause is called again inside the statement above. Its filter text and the
            // fargs given here therefore come from the same arguments the main query used.
            using (DbCommand cmd = CreateCommand(_sysArgs.Db, _dbTrans, fargs, sqlstatement))
            {
                // Returns the rows directly to FetchStoredCostCalculationData, which merges them.
                // Rows are tagged with CharacteristicParentId 2 and IsTippedData 0.
                return ExecuteDataTable(_sysArgs, _dbTrans, cmd);
            }
        }

        /// <summary>
        /// Method to fetch all the data required for debit note stored cost calculations.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        private DataTable FetchDebitCostCalculationData(StoredCostCalculationFilterArguments fargs)
        {
            // Mirrors the credit note query, but over DebitPack and DebitNoteLine, tags rows with
            // CharacteristicParentId 8, and requires a DebitNoteOperationalCost row for the debit
            // note. Any change to the shared pack-to-pallet-line join or to the column list should
            // be made in the credit query and the main query as well. Otherwise Merge will meet
            // columns it cannot line up by name.
            string sqlstatement = @"
            SELECT 
                8 AS CharacteristicParentId, BasePackQuery.UniqueParentId,
                PalletLine.PalletLineId, 
                CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) AS Quantity, 
                CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) * Product.TCE AS TCE, 
                SUM(Pack.Weight) AS Weight,
                Product.FruitPerPack * CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6)) AS Count, Product.VarietyId, Product.GradeId, Product.ProduceId, Product.HandlingUnitId,
                Product.PackTypeId, Product.ProductSizeId, Product.BrandID, Product.ProductGroupID, Product.FruitLabelId, Product.ItemBrandId, Planting.SubVarietyId,
                DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)) AS PackedOnDate, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)) AS HarvestDate, Product.GrowingMethodId, SupplierModule.SupplierId,
                PackJob.PackRunId, 0 AS IsTippedData, (CAST(COUNT(Pack.PackId) AS DECIMAL(18, 6))) / CASE WHEN PalletTotal.TotalQuantity = 0 THEN 1 ELSE PalletTotal.TotalQuantity END AS PortionOfPallet
		    FROM
		    (
                SELECT
			        DebitNoteLine.DebitNoteId AS UniqueParentId
			        , P1.PackId
			        , ISNULL(SupplierReceipt.SupplierReceiptId, -1) AS SupplierInwardsReceiptId
			    FROM
			        DebitPack
					INNER JOIN DebitNoteLine ON DebitNoteLine.DebitNoteLineId = DebitPack.DebitNoteLineId
			        INNER JOIN Pack P1 ON P1.PackId = DebitPack.PackId 
			        LEFT OUTER JOIN
			        (
				        SELECT
                                SupPack.PackId,
						        MAX(InwardsReceipt.InwardsReceiptId) AS SupplierReceiptId
				        FROM
						        Pack SupPack
						        INNER JOIN InwardsReceiptPack ON InwardsReceiptPack.PackId = SupPack.PackId
						        INNER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId
				        WHERE
						        InwardsReceipt.InwardsReceiptTypeId = 2
				        GROUP BY
						        SupPack.PackID
			        ) 
			        AS SupplierReceipt ON P1.PackID = SupplierReceipt.PackID
                WHERE
                    DebitNoteLine.DebitNoteId IN (
                        SELECT DebitNoteId
                        FROM
                            PalletLine INNER JOIN
                            DebitPack ON DebitPack.PalletId = PalletLine.PalletId INNER JOIN
                            DebitNoteLine ON DebitNoteLine.DebitNoteLineId = DebitPack.DebitNoteLineId INNER JOIN
                            Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                            Planting ON Planting.PlantingId = Batch.PlantingId INNER JOIN
                            SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
                        " + BuildWhereClause(fargs) + @"
                            EXISTS(SELECT DebitNoteOperationalCostId FROM DebitNoteOperationalCost WHERE DebitNoteOperationalCost.DebitNoteId = DebitNoteLine.DebitNoteId)
                    )
		    ) 
		    AS BasePackQuery
            INNER JOIN Pack ON Pack.PackId = BasePackQuery.PackId
			INNER JOIN PalletLine ON PalletLine.PalletId = Pack.PalletID
				AND PalletLine.ProductId = Pack.ProductID
				AND PalletLine.BatchId = Pack.BatchId
				AND PalletLine.PackJobId = Pack.PackJobID
				AND PalletLine.PackrunQcLotId = Pack.PackrunQcLotId
				AND PalletLine.PackDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate))
				AND PalletLine.HarvestDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate))
				AND PalletLine.DisplayUntilDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.DisplayUntilDate))
				AND PalletLine.BestBeforeDate = DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.BestBeforeDate))
				AND PalletLine.FairTrade = Pack.FairTrade 
				AND PalletLine.PickerId = Pack.PickerId 
				AND PalletLine.PickRateId = Pack.PickRateId 
				AND PalletLine.FieldPackQualityId = Pack.FieldPackQualityId 
				AND PalletLine.SupplierInwardsReceiptId = BasePackQuery.SupplierInwardsReceiptId
			INNER JOIN Product ON Product.ProductId = PalletLine.ProductId
			INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId
			INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
			INNER JOIN PackJob ON PalletLine.PackJobID = PackJob.PackJobID
			INNER JOIN (
				SELECT PL.PalletId, SUM(PL.Quantity) AS TotalQuantity
				FROM PalletLine PL
				GROUP BY PL.PalletId
			) 
			AS PalletTotal ON PalletTotal.PalletId = PalletLine.PalletId
            GROUP BY
                BasePackQuery.UniqueParentId,
                PalletLine.PalletLineId, PalletLine.Quantity,
                Product.TCE, Product.FruitPerPack, Product.VarietyId, Product.GradeId, Product.ProduceId, Product.HandlingUnitId, Product.PackTypeId, Product.ProductSizeId, Product.BrandID,
                Product.ProductGroupID, Product.FruitLabelId, Product.ItemBrandId, Planting.SubVarietyId, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)), DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)), Product.GrowingMethodId, SupplierModule.SupplierId,
                PackJob.PackRunId, PalletTotal.TotalQuantity
            ";

            // Each call opens its own command. The result is merged into the caller's table after
            // the credit rows.
            using (DbCommand cmd = CreateCommand(_sysArgs.Db, _dbTrans, fargs, sqlstatement))
            {
                return ExecuteDataTable(_sysArgs, _dbTrans, cmd);
            }
        }

        /// <summary>
        /// Method to build the where clause based on the calculation requirements.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
        private string BuildWhereClause(StoredCostCalculationFilterArguments fargs)
        {
            // The code treats a non-empty result as a WHERE clause that is already open, which is
            // why it only appends " AND " in that case and adds " WHERE " itself otherwise.
            string sWhere = CreateWhereFromArrayList(fargs);

            // When set, each query is narrowed to pallet lines that have a queued stored-cost
            // recalculation entry in ProcessQueue. This condition refers to
            // PalletLine.PalletLineId, so it only works where PalletLine is in scope, as it is in
            // every subquery that splices this text.
            if (fargs.RequiresCostCalculation)
            {
                // Without any filter text, the clause has to be opened here before the EXISTS
                // condition can follow.
                if (sWhere.Length == 0)
                {
                    // Leading and trailing spaces keep the text from running into the SQL around
                    // it when it is concatenated.
                    sWhere = " WHERE ";
                }
                else
                {
                    sWhere += " AND ";
                }

                // The three ids come from the enum values cast to int and are written into the SQL
                // as plain numbers. The subquery matches ProcessQueue rows for the pallet-line
                // parent type, the recalculate-stored-costs process and the queued status.
                sWhere += string.Format(
                    @" EXISTS(
                SELECT ParentId FROM ProcessQueue 
                WHERE ProcessQueue.ParentTypeId = {0} 
                    AND ProcessQueue.ProcessTypeId = {1} 
                    AND ProcessQueue.ProcessStatusId = {2} 
                    AND ProcessQueue.ParentId = PalletLine.PalletLineId
            ) ", (int)ProcessParentType.ProcessParentTypeIndex.PalletLine, (int)ProcessType.ProcessTypeIndex.RecalculateStoredCosts, (int)ProcessStatus.ProcessStatusIndex.Queued);
            }

            // This second check leaves the clause open for whatever the caller writes next. For
            // example, with no filter text and the flag off the result is " WHERE "; with filter
            // text and the flag on it is that text plus " AND  EXISTS(...)  AND ".
            if (sWhere.Length == 0)
            {
                // Reached only when there was no filter text and RequiresCostCalculation was
                // false. The caller's EXISTS condition then becomes the whole WHERE clause.
                sWhere = " WHERE ";
            }
            else
            {
                // The trailing AND is required because every caller appends an EXISTS condition
                // straight after this text, with no connector of its own.
                sWhere += " AND ";
            }

            // The result never comes back empty. It always ends with an open WHERE or AND.
            return sWhere;
        }

        /// <summary>
        /// Method to fetch the cost lines that need to be calculated.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns></returns>
		public DataTable FetchCostsForCalculation(CostLineFilterArguments fargs)
        {
            // The same filter text is placed in all four branches of the union below. Any column
            // it references must therefore resolve in each of DespatchSundryCost,
            // CreditNoteOperationalCost, DebitNoteOperationalCost and PackrunOperationalCost,
            // joined with SundryCostType.
            string sWhere = CreateWhereFromArrayList(fargs);
            // The result has to end open, because each branch writes its DeletedDate condition
            // right after it.
            if (sWhere.Length == 0)
            {
                // Without a leading space this relies on the newline and indentation before the
                // splice point to keep it apart from the preceding table name.
                sWhere = "WHERE ";
            }
            else
            {
                sWhere += " AND ";
            }

            // Returns one row per cost line, tagged with the same CharacteristicParentId values as
            // the stored cost data: 1 for despatch, 2 for credit note, 8 for debit note and 4 for
            // packrun. The UniqueParentIds are then comparable between the two result sets.
            // DespatchSundryCost.Amount is aliased as Rate so the four branches share column
            // names. Only the despatch branch drops the charge methods in
            // ChargeMethod.SaleRelatedChargeMethods, which are joined with commas into an IN list.
            // The other three branches fix ChargeToCustomer and CreditToCustomer at 0. In every
            // branch, a row is kept only when DeletedDate equals the fixed literal written in the
            // query.
            string sqlStatement = @"
                SELECT      1 AS CharacteristicParentId, DespatchSundryCost.DespatchID AS UniqueParentId, DespatchSundryCostId AS CostLineId, DespatchSundryCost.SundryCostTypeId, ChargeMethodId, DespatchSundryCost.Amount AS Rate, DespatchSundryCost.Quantity, DespatchSundryCost.ChargeToCustomer, DespatchSundryCost.CreditToCustomer, ProrateChargeMethodId, DespatchSundryCost.GstApplicable, SundryCostType.OperationalCostGroupId
                FROM        DespatchSundryCost INNER JOIN SundryCostType ON DespatchSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                            " + sWhere + @" DespatchSundryCost.DeletedDate = '2099-12-31' AND SundryCostType.ChargeMethodId NOT IN (" + string.Join(",", ChargeMethod.SaleRelatedChargeMethods) + @")

                UNION

                SELECT      2 AS CharacteristicParentId, CreditNoteOperationalCost.CreditNoteId AS UniqueParentId, CreditNoteOperationalCostId AS CostLineId, CreditNoteOperationalCost.SundryCostTypeId, ChargeMethodId, CreditNoteOperationalCost.Rate, CreditNoteOperationalCost.Quantity, 0 AS ChargeToCustomer, 0 AS CreditToCustomer, ProrateChargeMethodId, CreditNoteOperationalCost.GstApplicable, SundryCostType.OperationalCostGroupId
                FROM        CreditNoteOperationalCost INNER JOIN SundryCostType ON CreditNoteOperationalCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                            " + sWhere + @" CreditNoteOperationalCost.DeletedDate = '2099-12-31'

                UNION

                SELECT      8 AS CharacteristicParentId, DebitNoteOperationalCost.DebitNoteId AS UniqueParentId, DebitNoteOperationalCostId AS CostLineId, DebitNoteOperationalCost.SundryCostTypeId, ChargeMethodId, DebitNoteOperationalCost.Rate, DebitNoteOperationalCost.Quantity, 0 AS ChargeToCustomer, 0 AS CreditToCustomer, ProrateChargeMethodId, DebitNoteOperationalCost.GstApplicable, SundryCostType.OperationalCostGroupId
                FROM        DebitNoteOperationalCost INNER JOIN SundryCostType ON DebitNoteOperationalCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                            " + sWhere + @" DebitNoteOperationalCost.DeletedDate = '2099-12-31'


                UNION

                SELECT      4 AS CharacteristicParentId, PackrunOperationalCost.PackrunId AS UniqueParentId, PackrunOperationalCostId AS CostLineId, PackrunOperationalCost.SundryCostTypeId, ChargeMethodId, PackrunOperationalCost.Rate, PackrunOperationalCost.Quantity, 0 AS ChargeToCustomer, 0 AS CreditToCustomer, ProrateChargeMethodId, PackrunOperationalCost.GstApplicable, SundryCostType.OperationalCostGroupId
                FROM        PackrunOperationalCost INNER JOIN SundryCostType ON PackrunOperationalCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
                            " + sWhere + @" PackrunOperationalCost.DeletedDate = '2099-12-31'";

            // The fargs are passed to CreateCommand together with the text built from them. The
            // table comes back as ExecuteDataTable returns it.
            using (DbCommand cmd = CreateCommand(_sysArgs.Db, _dbTrans, fargs, sqlStatement))
            {
                return ExecuteDataTable(_sysArgs, _dbTrans, cmd);
            }
        }
    }
}
