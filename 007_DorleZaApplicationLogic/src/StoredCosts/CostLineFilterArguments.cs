/*
 * Filter arguments for cost lines, with integer equality filters on the OperationalCostGroupId and
 * SundryCostTypeId columns of [dbo].[SundryCostType]. Each getter passes an empty list as the
 * fallback value.
 */
using System;
using System.Collections.Generic;
using Torvovia.Core;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    public class CostLineFilterArguments : BaseFilterArguments
    {
        public List<int> OperationalCostGroupIds
        {
            get { return GetFilterValue("[dbo].[SundryCostType]", "OperationalCostGroupId", new List<int>()); }
            set { SetFilter("[dbo].[SundryCostType]", "OperationalCostGroupId", System.Data.DbType.Int32, value, "="); }
        }

        public List<int> SundryCostTypeIds
        {
            get { return GetFilterValue("[dbo].[SundryCostType]", "SundryCostTypeId", new List<int>()); }
            set { SetFilter("[dbo].[SundryCostType]", "SundryCostTypeId", System.Data.DbType.Int32, value, "="); }
        }
    }
}
