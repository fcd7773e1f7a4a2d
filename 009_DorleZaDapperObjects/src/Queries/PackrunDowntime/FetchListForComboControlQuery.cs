using Dapper;
using Torvovia.Core.DapperQueries;
using Torvovia.Interfaces;
using System.Collections.Generic;
using System.Data.Common;

namespace DorleZa.DapperObjects.Queries.PackrunDowntime
{
    public class FetchListForComboControlQuery : BaseQuery
    {
        /// <summary>
        /// Creates new FetchListForComboControlQuery object with the specified System Arguments and Database Transaction
        /// </summary>
        /// <param name="sysArgs">System Arguments</param>
        /// <param name="dbTrans">Database Transaction</param>
        public FetchListForComboControlQuery(ISystemArguments sysArgs, DbTransaction dbTrans)
            : base(sysArgs, dbTrans)
        {
        }

        /// <summary>
        /// Executes query using the specified filter arguments.
        /// </summary>
        /// <param name="fargs">Filter Arguments</param>
        /// <returns>List of Model objects</returns>
        public List<Model> Execute(IDapperFilterArguments fargs)
        {
            string joins = @"
                SELECT
                    PackrunDowntime.PackrunDowntimeId AS Id,                    
                    DowntimeReason.DowntimeReasonDescription,
                    PackrunDowntime.Duration
                FROM
                    PackrunDowntime
                    INNER JOIN DowntimeReason ON PackrunDowntime.DowntimeReasonId = DowntimeReason.DowntimeReasonId
            ";

            string where = fargs.AsWhereText();
            return Dap.ExecuteToArray<Model>(joins, fargs, where, string.Empty, string.Empty).AsList();
        }

        public class Model : BaseQueryModel
        {
            public int Id
            { get; set; }

            public string DownTimeReasonDescription
            { get; set; }

            public int Duration
            { get; set; }
        }
    }
}
