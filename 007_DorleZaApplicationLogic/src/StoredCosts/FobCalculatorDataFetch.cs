/*
 * Reads, inside the caller's transaction, the data needed for Fob stored cost calculation.
 * FetchPendingOrderIds finds orders reached from queued process entries through pallet lines,
 * pallets and despatches, and those ids can feed the other three fetchers. FetchCosts returns
 * sales-related despatch sundry cost lines, FetchFobStoredCosts sums costs already stored per
 * pallet line, and FetchNetSales works out net sales per pallet line. The class holds no state:
 * each method builds SQL, runs it through Torvovia.Core.Data and returns a list or a DataTable.
 */
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace DorleZa.ApplicationLogic.StoredCosts
{
	public class FobCalculatorDataFetch 
	{
		/// <summary>
		/// Get orderids of the pending orders	
		/// </summary>
		public static List<int> FetchPendingOrderIds(ISystemArguments sysArgs, DbTransaction dbTrans)
		{
			// The interpolated {1} and {2} are literal constants written into the SQL, so the
			// query needs no parameters. DISTINCT keeps one id per order even when several queued
			// pallet lines lead to the same order.
			string sql = $@"
				SELECT
					DISTINCT [Order].OrderID
				FROM
					ProcessQueue
					INNER JOIN PalletLine ON ProcessQueue.ParentId = PalletLine.PalletLineId
					INNER JOIN DespatchPallet ON PalletLine.PalletId = DespatchPallet.PalletId
					INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID
					INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID
				WHERE
					(ProcessQueue.ParentTypeId = {1})
					AND (ProcessQueue.ProcessTypeId = {1})
					AND (ProcessQueue.ProcessStatusId = {2})
			";

			// No filter object is passed because the whole where clause is written in the SQL
			// itself.
			using (DbCommand selectCommand = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, null, sql))
			{
				// The null-conditional operator short-circuits the whole chain, so a null table
				// gives a null list rather than an empty one.
				return Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, selectCommand)?
					.AsEnumerable().Select(dr => dr.NzInt("OrderID")).ToList();
			}
		}

		/// <summary> 
		/// Get Fob costs
		/// </summary>
		public static DataTable FetchCosts(ISystemArguments sysArgs, DbTransaction dbTrans, List<int> orderIds)
		{
			var sundryCostTypeFilterArgs = new SundryCostType.FilterArguments();

			// only consider sales related charges	
			sundryCostTypeFilterArgs.set_ChargeMethodIds("=", ChargeMethod.SaleRelatedChargeMethods);

			// A null or empty list adds no order filter, so the query then returns matching cost
			// lines for every despatch rather than none.
			if (orderIds != null && orderIds.Count > 0)
			{
				sundryCostTypeFilterArgs.FilterParameters.Add(new FilterParameter("[dbo].[Despatch]", "OrderID", DbType.Int32, orderIds, "IN"));
			}

			string whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(sundryCostTypeFilterArgs);

			// Every row carries CharacteristicParentId 1 and its DespatchSundryCostId as
			// CostLineId. FetchFobStoredCosts uses this same pair to match stored costs back to
			// these lines. The DeletedDate test keeps only rows whose deleted date is still after
			// the server's current time.
			string sql = $@"
			SELECT
				1 AS CharacteristicParentId,
				DespatchSundryCost.DespatchSundryCostId AS CostLineId,
				DespatchSundryCost.Amount AS Rate,
				SundryCostType.SundryCostTypeId,
				Despatch.OrderID,
				SundryCostType.ChargeMethodId
			FROM
				DespatchSundryCost
				INNER JOIN SundryCostType ON DespatchSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
				INNER JOIN Despatch ON DespatchSundryCost.DespatchID = Despatch.DespatchID
			{whereClause} AND DespatchSundryCost.DeletedDate > GETDATE()
		";

			// The command receives the same filter object that produced the where clause.
			using (DbCommand selectCommand = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, sundryCostTypeFilterArgs, sql))
			{
				return Torvovia.Core.Data.ExecuteDataTable(sysArgs.Db, dbTrans, selectCommand);
			}
		}

		/// <summary>
		/// Fob stored costs for packs on the order
		/// </summary>
		public static DataTable FetchFobStoredCosts(ISystemArguments sysArgs, DbTransaction dbTrans, List<int> orderIds)
		{
			// The table starts with no columns. The first merged batch supplies the schema and
			// later batches add their rows, so an empty orderIds list returns a table with no
			// columns and no rows.
			DataTable dt = new DataTable();

			// Order ids go to the database in groups of at most 1000; 2500 ids run three queries
			// of 1000, 1000 and 500.
			foreach (var ids in orderIds.InBatches(1000))
			{
				var filter = new Despatch.FilterArguments();
				filter.set_OrderIds("=", ids.ToList());

				// stored costs for FOB only: 1 , 1	
				string sql = $@"	
				SELECT
					SundryCostType.CostAnalysisTypeId,
					PalletLineStoredCost.PalletLineId,
					SUM(PalletLineStoredCost.Quantity * PalletLineStoredCost.Rate) AS TotalCost,
					Despatch.OrderID
				FROM
					PalletLineStoredCost
					INNER JOIN SundryCostType ON PalletLineStoredCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
					INNER JOIN PalletLine ON PalletLineStoredCost.PalletLineId = PalletLine.PalletLineId
					INNER JOIN DespatchPallet ON PalletLine.PalletId = DespatchPallet.PalletId 
					INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID
					INNER JOIN dbo.DespatchSundryCost AS DC ON dbo.PalletLineStoredCost.UniqueParentId = DC.DespatchSundryCostId
						AND dbo.PalletLineStoredCost.CharacteristicParentId = {1}
				{Torvovia.Core.Data.CreateWhereFromArrayList(filter)} 
					AND (SundryCostType.CostAnalysisTypeId = {1}) 
				GROUP BY
					SundryCostType.CostAnalysisTypeId,
					PalletLineStoredCost.PalletLineId,
					Despatch.OrderID
				";

				using (DbCommand selectCommand = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, filter, sql))
				{
					dt.Merge(Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, selectCommand));
				}
			}

			return dt;
		}

		/// <summary>	
		/// Net sales per palletline
		/// </summary>
		public static DataTable FetchNetSales(ISystemArguments sysArgs, DbTransaction dbTrans, List<int> orderIds)
		{
			DataTable dt = new DataTable();

			// Batches here hold at most 500 ids, and each batch runs its own query.
			foreach (var  ids in orderIds.InBatches(500))
			{
				// not using Despatch.FilterArgument because its table name is used by Despatch and Credit Pack joins i.e. it == DespatchPack
				var filter = new FilterArguments();
				filter.FilterParameters.Add(new FilterParameter(string.Empty, "OrderID", DbType.Int32, ids.ToList(), "IN"));

				// The same where clause text is placed in all three branches of the union, so each
				// branch is limited to the batch's orders.
				string whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filter);

				// The CTE links each pack to its pallet line by matching attributes and gives the
				// pack's share of the line weight, with dates cut to midnight by the
				// DATEADD/DATEDIFF pattern. A 10 kg pack on a 100 kg line gives a share of 0.1.
				// Sales use that share by unit type: type 1 prices weight, so 100 × 0.1 × price 2
				// gives 20; type 2 prices fruit count; other types price quantity. Credit rows are
				// negated and debit rows added, and the sum per pallet line and order becomes
				// NetSaleTotal.
				string sql = $@"
				WITH CTE_PalletLineToPack AS (
					SELECT
						PalletLine.PalletLineId,
						Pack.PackID,
						Pack.Weight / PalletLine.Weight AS PortionOfPalletLine
					FROM
						Pack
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
				)
				SELECT
					tbl_NetSales.PalletLineId,
					tbl_NetSales.OrderID,
					tbl_NetSales.NetSaleTotal,
					vw_chars.*
				FROM
				(
					SELECT 
						tbl_Sales.PalletLineId,
						tbl_Sales.OrderID,
						SUM(tbl_Sales.SaleTotal) AS NetSaleTotal
					FROM (
						SELECT
							CTE_PalletLineToPack_1.PalletLineId,
							OrderLine.OrderID,
							SUM(CASE OrderLine.OrderUnitTypeId
								WHEN 1 THEN ((PalletLine_1.Weight * CTE_PalletLineToPack_1.PortionOfPalletLine) * OrderLine.PricePerUnit)
								WHEN 2 THEN (Product.FruitPerPack * (PalletLine_1.Quantity * (CTE_PalletLineToPack_1.PortionOfPalletLine)) * OrderLine.PricePerUnit)
								ELSE (PalletLine_1.Quantity * (CTE_PalletLineToPack_1.PortionOfPalletLine) * OrderLine.PricePerUnit)
							END) AS SaleTotal
						FROM
							OrderLine
							INNER JOIN DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId
							INNER JOIN CTE_PalletLineToPack AS CTE_PalletLineToPack_1 ON CTE_PalletLineToPack_1.PackID = DespatchPack.PackId
							INNER JOIN PalletLine AS PalletLine_1 ON CTE_PalletLineToPack_1.PalletLineId = PalletLine_1.PalletLineId
							INNER JOIN Product ON PalletLine_1.ProductId = Product.ProductId
							AND PalletLine_1.ProductId = Product.ProductId
						{whereClause} AND DespatchPack.DeletedDate > GETDATE()
						GROUP BY
							CTE_PalletLineToPack_1.PalletLineId,
							OrderLine.OrderId

						UNION ALL

						SELECT
							PalletLine.PalletLineId,
							CreditNote.OrderId,
							SUM(-1 * (PalletLine.Quantity * (CTE_PalletLineToPack.PortionOfPalletLine) * CreditNoteLine.Rate)) AS CreditTotal
						FROM CreditPack INNER JOIN
							CreditNoteLine ON CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId AND CreditPack.CreditNoteLineId = CreditNoteLine.CreditNoteLineId
							INNER JOIN CTE_PalletLineToPack ON CreditPack.PackId = CTE_PalletLineToPack.PackId
							INNER JOIN PalletLine ON PalletLine.PalletLineId = CTE_PalletLineToPack.PalletLineId
							INNER JOIN CreditNote ON CreditNote.CreditNoteId = CreditNoteLine.CreditNoteId
						{whereClause} AND CreditPack.DeletedDate > GETDATE()
						GROUP BY
							PalletLine.PalletLineId,
							CreditNote.OrderId

						UNION ALL

						SELECT
							PalletLine.PalletLineId,
							DebitNote.OrderId,
							SUM(PalletLine.Quantity * (CTE_PalletLineToPack.PortionOfPalletLine) * DebitNoteLine.Rate) AS DebitTotal
						FROM DebitPack INNER JOIN
							DebitNoteLine ON DebitPack.DebitNoteLineId = DebitNoteLine.DebitNoteLineId AND DebitPack.DebitNoteLineId = DebitNoteLine.DebitNoteLineId
							INNER JOIN CTE_PalletLineToPack ON DebitPack.PackId = CTE_PalletLineToPack.PackId
							INNER JOIN PalletLine ON PalletLine.PalletLineId = CTE_PalletLineToPack.PalletLineId
							INNER JOIN DebitNote ON DebitNote.DebitNoteId =DebitNoteLine.DebitNoteId
						{whereClause} AND DebitPack.DeletedDate > GETDATE()
						GROUP BY
							PalletLine.PalletLineId,
							DebitNote.OrderId

					) AS tbl_Sales
					GROUP BY
						tbl_Sales.PalletLineId,
						tbl_Sales.OrderID
				) AS tbl_NetSales
				INNER JOIN vw_PalletLineStoredCostCharacteristics vw_chars ON vw_chars.PalletLineId = tbl_NetSales.PalletLineId
		   ";

				// Each batch's rows carry every column of the characteristics view. The final
				// inner join drops pallet lines that have no row in that view.
				using (DbCommand selectCommand = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, dbTrans, filter, sql))
				{
					dt.Merge(Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, selectCommand));
				}
			}

			return dt;
		}
	}
} 
