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

        public OperationalCostCharacteristicComparer(string[] dateFieldsToSkip)
        {
            DateFieldsToSkipValidation = dateFieldsToSkip.ToList();
        }

        /// <summary>
        /// Returns the sum of the matches of each characteristic if every characteristic matches.  If any characteristic doesn't match, it will return 0.
        /// </summary>
        public int NumberOfMatchingPropertyValues(DataRow a, CharacteristicMapping b)
        {
            int result = 0;

            foreach (var characteristic in b.Characteristics)
            {
                switch (characteristic.CharacteristicTypeId)
                {
                    case (int)CharacteristicType.CharacteristicTypeIndex.BrandTypeIndex:
                        result += CompareIdValues(a.NzInt("BrandId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.MarketerTypeIndex:
                        result += CompareIdValues(a.NzInt("MarketerId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.GradeTypeIndex:
                        result += CompareIdValues(a.NzInt("GradeId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.GrowingMethodTypeIndex:
                        result += CompareIdValues(a.NzInt("GrowingMethodId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.PackTypeTypeIndex:
                        result += CompareIdValues(a.NzInt("PackTypeId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.VarietyTypeIndex:
                        result += CompareIdValues(a.NzInt("VarietyId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HarvestDateTypeIndex:
                        result += CompareDateValues((DateTime)a["HarvestDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.GradedDateTypeIndex:
                        result += CompareDateValues((DateTime)a["PackedOnDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.PackSizeTypeIndex:
                        result += CompareIdValues(a.NzInt("ProductSizeId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ProduceTypeTypeIndex:
                        result += CompareIdValues(a.NzInt("ProduceId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ItemBrandTypeIndex:
                        result += CompareIdValues(a.NzInt("ItemBrandId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.LabelTypeIndex:
                        result += CompareIdValues(a.NzInt("FruitLabelId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HandlingUnitTypeIndex:
                        result += CompareIdValues(a.NzInt("HandlingUnitId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.PackrunTypeIndex:
                        result += CompareIdValues(a.NzInt("PackrunId"), (List<object>)characteristic.CharacteristicValueIds) + CompareIdValues(a.NzInt("TippedPackrunId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.FarmTypeIndex:
                        result += CompareIdValues(a.NzInt("SupplierId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.ProductGroupTypeIndex:
                        result += CompareIdValues(a.NzInt("ProductGroupId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.SeasonTypeIndex:
                        result += CompareIdValues(a.NzInt("SeasonId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.SubVarietyTypeIndex:
                        result += CompareIdValues(a.NzInt("SubVarietyId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.CustomerGroupTypeIndex:
                        result += CompareIdValues(a.NzInt("CustomerGroupID"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.CustomerTypeIndex:
                        result += CompareIdValues(a.NzInt("CustomerID"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.DespatchDateTypeIndex:
                        result += CompareDateValues((DateTime)a["DespatchDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.OrderDateTypeIndex:
                        result += CompareDateValues((DateTime)a["OrderDate"], characteristic.FromDate, characteristic.ToDate);
                        break;
                    case (int)CharacteristicType.CharacteristicTypeIndex.HandlingUnitTypeTypeIndex:
                        result += CompareIdValues(a.NzInt("HandlingUnitTypeId"), (List<object>)characteristic.CharacteristicValueIds);
                        break;
                }
            }

            if (result == b.Characteristics.Count())
            {
                if (b.Characteristics.Count() == 0)     // Default with no characteristics
                {
                    return 1;
                }

                return 1 + b.Characteristics.Sum(x => x.CharacteristicPriorityValue);
            }
            else return 0;
        }

        /// <summary>
        /// Validate each datarow in the given datatable against the characteristics linked to the operational cost
        /// </summary>
        public static DataTable ValidateDataRowsForOperationalCost(ISystemArguments sysArgs, System.Data.Common.DbTransaction dbTrans, CharacteristicParent.CharacteristicParentIndex characteristicParentId, int operationalCostId, DataTable dt)
        {
            var returnVal = dt.Clone();
            var mappings = new List<CharacteristicMapping>();

            // CharacteristicParentId
            switch (characteristicParentId)
            {
                case CharacteristicParent.CharacteristicParentIndex.CreditNoteIndex:
                    mappings = CharacteristicMapping.FetchList(new CreditNoteOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.DebitNoteIndex:
                    mappings = CharacteristicMapping.FetchList(new DebitNoteOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.DespatchIndex:
                    mappings = CharacteristicMapping.FetchList(new DespatchSundryCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.PackrunIndex:
                    mappings = CharacteristicMapping.FetchList(new PackrunOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.PurchaseOrderIndex:
                    mappings = CharacteristicMapping.FetchList(new PurchaseOrderSundryCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.OperationalCostTemplateIndex:
                    mappings = CharacteristicMapping.FetchList(new OperationalCostTemplateLine(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.PaymentAccountIndex2:
                    mappings = CharacteristicMapping.FetchList(new PaymentAccountOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
                case CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrderIndex:
                    mappings = CharacteristicMapping.FetchList(new MasterPurchaseOrderOperationalCost(sysArgs, dbTrans), operationalCostId);
                    break;
            }

            // Characteristics are in order of priority
            var comparer = new OperationalCostCharacteristicComparer();
            foreach (DataRow dr in dt.Rows)
            {
                if (comparer.NumberOfMatchingPropertyValues(dr, mappings.First()) > 0)
                {
                    returnVal.Rows.Add(dr.ItemArray);
                }
            }

            return returnVal;
        }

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
