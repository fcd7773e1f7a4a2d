/*
 * Joins cost lines to pallet lines by the CharacteristicParentId and UniqueParentId pair, lets
 * OperationalCostCalculator narrow each group, and splits each cost's quantity across the lines
 * that are left. Every row goes through one BulkInsertHelper and is written in a single
 * PerformBulkInsert, and only after that does _fobCalculator run, with its result becoming this
 * method's result.
 */
using DorleZa.ApplicationLogic.Costs;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;
using System.Data;
using System.Linq;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    public partial class StoredCostCalculator
    {
        /// <summary>
        /// Spreads each cost line over the pallet lines of the same parent (despatch, credit note, debit note or packrun)
        /// whose characteristics the cost matches: by weight when the cost prorates per kg, otherwise by quantity.
        /// One PalletLineStoredCost row is stored per pallet line, then the percentage of FOB costs are calculated.
        /// </summary>
        private IMethodResult RecalculatePalletLineStoredCosts(StoredCostCalculationFilterArguments fargs, DataTable costLineTable, DataTable palletLineTable)
        {
            LogMessage(0, "Calculating stored costs.");
            var calculator = new OperationalCostCalculator(_sysArgs, _tran);
            // Anonymous-type keys compare by value, so the key built from a cost row finds the
            // matching group. A missing key yields an empty sequence, not an exception.
            var palletLines = palletLineTable.AsEnumerable().ToLookup(dr => new { ParentId = dr.NzInt("CharacteristicParentId"), UniqueParentId = dr.NzInt("UniqueParentId") });
            var insertHelper = new BulkInsertHelper(_sysArgs, _tran, null);
            insertHelper.Add(new PalletLineStoredCost());

            foreach (DataRow cost in costLineTable.Rows)
            {
                var lines = palletLines[new { ParentId = cost.NzInt("CharacteristicParentId"), UniqueParentId = cost.NzInt("UniqueParentId") }];
                // CopyToDataTable throws on an empty sequence, so a cost whose parent has no
                // pallet lines is skipped here and writes no rows.
                if (!lines.Any())
                {
                    continue;
                }

                DataTable matched = calculator.ValidateDataRowsForOperationalCost(cost.NzInt("CharacteristicParentId"), cost.NzInt("SundryCostTypeId"), cost.NzInt("CostLineId"), lines.CopyToDataTable());
                string basis = cost.NzInt("ProrateChargeMethodId") == (int)ProrateChargeMethod.ProrateChargeMethodIndex.Perkg ? "Weight" : "Quantity";
                decimal total = matched.AsEnumerable().Sum(dr => dr.NzDec(basis));
                // Skipping a zero total avoids a decimal divide-by-zero below, and it also covers
                // an empty matched table.
                if (total == 0)
                {
                    continue;
                }

                foreach (DataRow line in matched.Rows)
                {
                    DataRow newRow = insertHelper.InitNewRow(new PalletLineStoredCost());
                    newRow["PalletLineId"] = line.NzInt("PalletLineId");
                    newRow["CharacteristicParentId"] = cost.NzInt("CharacteristicParentId");
                    newRow["UniqueParentId"] = cost.NzInt("UniqueParentId");
                    newRow["SundryCostTypeId"] = cost.NzInt("SundryCostTypeId");
                    // Each line gets a share of the cost quantity. A cost of 10 over lines
                    // weighing 200 and 300 (total 500) gives 4 and 6, while Rate is copied
                    // unchanged.
                    newRow["Quantity"] = cost.NzDec("Quantity") * line.NzDec(basis) / total;
                    newRow["Rate"] = cost.NzDec("Rate");
                    newRow["GstApplicable"] = cost.Nz("GstApplicable", false);
                    insertHelper.AddRow(new PalletLineStoredCost(), newRow).ThrowIfError();
                }
            }

            insertHelper.PerformBulkInsert().ThrowIfError();
            return _fobCalculator.CalculatePercentageOfFob();
        }
    }
}
