/*
 * Scores how well a data row matches the characteristics of a mapping and filters a table of rows
 * against the mappings stored for one operational cost. NumberOfMatchingPropertyValues walks each
 * characteristic and picks a row column by characteristic type. It passes that column to
 * CompareIdValues or CompareDateValues, each of which returns 0 or 1. Only a mapping whose every
 * characteristic matches gets a positive score, and that score is weighted by the characteristics'
 * priority values. ValidateDataRowsForOperationalCost builds an object of the right parent type,
 * loads its mappings for the cost, and keeps only the rows that score above zero against the first
 * mapping.
 */
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using Torvovia.Core;
using Torvovia.Core.Comparison;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace DorleZa.ApplicationLogic.Costs
{
    public class OperationalCostCharacteristicComparer : IComparer<DataRow, CharacteristicMapping>
    {
        public List<string> DateFieldsToSkipValidation { get; set; }

        public OperationalCostCharacteristicComparer() { DateFieldsToSkipValidation = new List<string>(); }

        /// <summary>
        /// ToList copies the array into a new list, so later changes to the caller's array do not
        /// reach this comparer.
        /// </summary>
        public OperationalCostCharacteristicComparer(string[] dateFieldsToSkip)
        {
            DateFieldsToSkipValidation = dateFieldsToSkip.ToList();
        }

        /// <summary>
        /// Returns the sum of the matches of each characteristic if every characteristic matches.  If any characteristic doesn't match, it will return 0.
        /// </summary>
        public int NumberOfMatchingPropertyValues(DataRow a, CharacteristicMapping b)
        {
            // Each characteristic adds at most 1 here, so result can only equal the characteristic
            // count when every one of them matched.
            int result = 0;

            foreach (var characteristic in b.Characteristics)
            {
                switch (characteristic.CharacteristicTypeId)
                {
                    case (int)CharacteristicType.CharacteristicTypeIndex.Brand:
                        result += CompareIdValues(a.NzInt("BrandId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.GrowerMarketer:
                        result += CompareIdValues(a.NzInt("MarketerId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Grade:
                        result += CompareIdValues(a.NzInt("GradeId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.GrowingMethod:
                        result += CompareIdValues(a.NzInt("GrowingMethodId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.PackType:
                        result += CompareIdValues(a.NzInt("PackTypeId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Variety:
                        result += CompareIdValues(a.NzInt("VarietyId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HarvestDate:
                        // Date characteristics test the row's date against the characteristic's
                        // FromDate to ToDate range instead of against its list of value ids.
                        result += CompareDateValues((DateTime)a["HarvestDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.PackDate:
                        result += CompareDateValues((DateTime)a["PackedOnDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ProductSize:
                        result += CompareIdValues(a.NzInt("ProductSizeId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Produce:
                        result += CompareIdValues(a.NzInt("ProduceId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ItemBrand:
                        result += CompareIdValues(a.NzInt("ItemBrandId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.FruitLabel:
                        result += CompareIdValues(a.NzInt("FruitLabelId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HandlingUnit:
                        result += CompareIdValues(a.NzInt("HandlingUnitId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Packrun:
                        // A packrun characteristic matches if either the row's packrun or its
                        // tipped packrun is in the list; Math.Max keeps the contribution at 1 even
                        // when both match.
                        result += Math.Max(CompareIdValues(a.NzInt("PackrunId"), characteristic.CharacteristicValueIds), CompareIdValues(a.NzInt("TippedPackrunId"), characteristic.CharacteristicValueIds));
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Supplier:
                        result += CompareIdValues(a.NzInt("SupplierId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ProductGroup:
                        result += CompareIdValues(a.NzInt("ProductGroupId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Season:
                        result += CompareIdValues(a.NzInt("SeasonId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.SubVariety:
                        result += CompareIdValues(a.NzInt("SubVarietyId"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.CustomerGroup:
                        result += CompareIdValues(a.NzInt("CustomerGroupID"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.Customer:
                        result += CompareIdValues(a.NzInt("CustomerID"), characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.DespatchDate:
                        result += CompareDateValues((DateTime)a["DespatchDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.OrderDate:
                        result += CompareDateValues((DateTime)a["OrderDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HandlingUnitType:
                        result += CompareIdValues(a.NzInt("HandlingUnitTypeId"), characteristic.CharacteristicValueIds);
                        break;
                }
            }

            // The mapping is all-or-nothing: with 3 characteristics of which 2 match, result is 2,
            // not 3, and the method returns 0. A characteristic whose type has no case above adds
            // 0, so a mapping containing one never matches.
            if (result == b.Characteristics.Count())
            {
                // A mapping with no characteristics compares 0 with 0 and scores 1, so it matches
                // every row.
                if (b.Characteristics.Count() == 0)     // Default with no characteristics
                {
                    return 1;
                }

                // The score is 1 plus the priority values of all characteristics. For example, two
                // matching characteristics with priorities 5 and 3 give 1 + 8 = 9. The leading 1
                // keeps a full match above zero even when the priorities sum to 0.
                return 1 + b.Characteristics.Sum(x => x.CharacteristicPriorityValue);
            }
            else return 0;
        }

        /// <summary>
        /// Validate each datarow in the given datatable against the characteristics linked to the operational cost
        /// </summary>
        public static DataTable ValidateDataRowsForOperationalCost(ISystemArguments sysArgs, System.Data.Common.DbTransaction dbTrans, CharacteristicParent.CharacteristicParentIndex characteristicParentId, int operationalCostId, DataTable dt)
        {
            // Clone copies only the table's columns and constraints, so the result starts empty
            // and receives only the rows that pass.
            var returnVal = dt.Clone();
            var mappings = new List<CharacteristicMapping>();

            // CharacteristicParentId
            switch (characteristicParentId)
            {
                // Each case creates a blank object of the parent type only so that FetchList knows
                // which kind of mappings to load for operationalCostId. A parent index with no
                // case leaves the list empty.
                case CharacteristicParent.CharacteristicParentIndex.Credit:
                    mappings = CharacteristicMapping.FetchList(new CreditNoteOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.Debit:
                    mappings = CharacteristicMapping.FetchList(new DebitNoteOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.Despatch:
                    mappings = CharacteristicMapping.FetchList(new DespatchSundryCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.Packrun:
                    mappings = CharacteristicMapping.FetchList(new PackrunOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.PurchaseOrder:
                    mappings = CharacteristicMapping.FetchList(new PurchaseOrderSundryCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.Template:
                    // The template case loads mappings through a template line object, not through
                    // the template itself.
                    mappings = CharacteristicMapping.FetchList(new OperationalCostTemplateLine(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.PaymentAccountOperationalCost:
                    mappings = CharacteristicMapping.FetchList(new PaymentAccountOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrder:
                    mappings = CharacteristicMapping.FetchList(new MasterPurchaseOrderOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
            }

            // Characteristics are in order of priority
            var comparer = new OperationalCostCharacteristicComparer();
            foreach (DataRow dr in dt.Rows)
            {
                // Only the first mapping in the fetched list is scored, and any score above 0
                // keeps the row.
                if (comparer.NumberOfMatchingPropertyValues(dr, mappings.First()) > 0)
                {
                    // The row's values are copied into a new row of the cloned table, because a
                    // DataRow that already belongs to dt cannot be added to a second table.
                    returnVal.Rows.Add(dr.ItemArray);
                }
            }

            return returnVal;
        }

        /// <summary>
        /// Returns 1 if a equals any id in b, else 0, so an empty list never matches. Each boxed id
        /// goes through Convert.ToInt32, so ids stored as other numeric types still compare by
        /// value.
        /// </summary>
        public static int CompareIdValues(int a, List<object> b)
        {
            if (b.Any(id => a == Convert.ToInt32(id)))
            {
                return 1;
            }
            return 0;
        }

        public static int CompareDateValues(DateTime compareDate, DateTime fromDate, DateTime toDate)
        {
            // An empty from date opens the range at its lower end. The to date gets no such
            // handling, and both bounds are inclusive, so a date equal to toDate matches.
            if (fromDate == Constants.EmptyDateValue)
            {
                fromDate = DateTime.MinValue;
            }
            if (compareDate >= fromDate && compareDate <= toDate)
            {
                return 1;
            }
            return 0;
        }
    }
}
