/*
 * Reads selected pack columns for a list of pack ids into one DataTable. It takes the batches from
 * InBatches(500), queries each through Pack.FetchListWithProperties, and merges each result into
 * the table it returns.
 */
using Torvovia.Interfaces;
using System.Collections.Generic;
using System.Data;
using DorleZa.BusinessObjects;
using System.Data.Common;
using System.Linq;
using Torvovia.Core;

namespace DorleZa.ApplicationLogic.ReinstatePacks
{
    public class DataProvider
    {
        public static DataTable FetchPackTransactionDetails(ISystemArguments sysArgs, DbTransaction dbTrans, List<int> packIds)
        {
            var dt = new DataTable();
            // An empty packIds list never enters the loop, so the returned table has no columns or
            // rows.
            foreach (var ids in packIds.InBatches(500))
            {
                var p = new Pack(sysArgs, dbTrans);
                var fa = new Pack.FilterArguments();
                fa.Clear();
                fa.set_Ids("=", ids.ToList());
                var names =
                    new[] { "PackID", "PackNumber", "PackStatusID", "FacilityId", "ProductID", "WriteOffValue", "ReasonForLossID" };
                dt.Merge((DataTable)p.FetchListWithProperties(fa, names));
            }
            return dt;
        }
    }
}
