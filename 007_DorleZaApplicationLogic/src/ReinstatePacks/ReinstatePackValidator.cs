/*
 * Checks whether packs can be reinstated onto a destination pallet. It loads the pallet and the
 * pack details, then uses CalculatePalletProduct to pick the product that decides the pallet's
 * capacity. It looks up units per pallet for that product and the pallet type, and asks the caller
 * through prompt before allowing an overfill. Packs from a different facility than the pallet are
 * rejected. A missing pallet or product-to-pallet-type record throws MethodResultException instead
 * of returning a failure.
 */
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace DorleZa.ApplicationLogic.ReinstatePacks
{
    public static class ReinstatePackValidator
    {
        public static IMethodResult ValidateDestinationPallet(ISystemArguments sysArgs, DbTransaction dbTrans, int destPalletId, List<int> packIds, Func<string, bool> prompt)
        {
            // 1. load the destination pallet
            var pallet = new Pallet(sysArgs, dbTrans);
            IMethodResult result = pallet.OpenRecord(destPalletId);
            result.ThrowIfError("Pallet not found: " + result.ErrorMessage);

            var packs = DorleZa.ApplicationLogic.ReinstatePacks.DataProvider.FetchPackTransactionDetails(sysArgs, dbTrans, packIds);
            // An empty fetch fails the validation before any capacity or facility check runs.
            if (packs.Rows.Count == 0)
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Failure, "Failed to validate selection: error fetching pack details.");
            }

            var ptpt = new ProductToPalletType(sysArgs, dbTrans);
            int productId = CalculatePalletProduct(pallet, packs);
            result = ptpt.OpenRecordByProductIdPalletTypeId(productId, pallet.PalletTypeId);

            result.ThrowIfError("Product to pallet type not found: " + result.ErrorMessage);

            // For example, 40 packs already on the pallet plus 12 distinct selected IDs against
            // UnitsPerPallet 50 gives 52 > 50, so the caller is prompted. When prompt is null,
            // overfilling is never checked.
            if ((pallet.GetPackCount() + packIds.Distinct().Count()) > ptpt.UnitsPerPallet && prompt != null)
            {
                if (!prompt("The pallet will be overfilled, do you want to continue?"))
                {
                    return new MethodResult(IMethodResult.MethodResultStatus.Failure, "The pallet would be overfilled.");
                }
            }

            // check the facility of the selected items
            if (packs.AsEnumerable().Any(dr => dr.NzInt("FacilityId") != pallet.FacilityId))
            {
                return new MethodResult(IMethodResult.MethodResultStatus.Failure, "Packs belong to a different facility.");
            }

            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Takes the product with the most selected packs; on a tie, the first group reached is
        /// kept. If the first row of the pallet's pack list has a larger Quantity than that count,
        /// that row's product is used instead. For example, 3 packs of A and 2 of B give A with 3,
        /// and a first pallet row of quantity 5 for C returns C. A null table throws
        /// ApplicationException.
        /// </summary>
        private static int CalculatePalletProduct(Pallet pallet, DataTable packs)
        {
            if (packs != null)
            {
                int productId = -1;
                int packs_of_product = 0;
                foreach (var packGroup in packs.AsEnumerable().GroupBy(dr => dr.NzInt("ProductID")))
                {
                    if (packGroup.Count() > packs_of_product)
                    {
                        packs_of_product = packGroup.Count();
                        productId = packGroup.Key;
                    }
                }

                var palletPacks = pallet.GetPalletPackList(false);
                if (palletPacks.Rows.Count > 0)
                {
                    var dr = palletPacks.AsEnumerable().First();
                    if (dr.NzInt("Quantity") > packs_of_product)
                    {
                        productId = dr.NzInt("ProductId");
                    }
                }

                return productId;
            }

            throw new ApplicationException("No data to calculate pallet product.");
        }
    }
}
