using Dapper;
using Torvovia.Core.DapperQueries;
using Torvovia.Interfaces;
using System.ComponentModel;
using System.Data.Common;

namespace DorleZa.DapperObjects.Queries.PackrunDowntime
{
    /// <summary>
    /// Query object to perform detailed query.
    /// </summary>
    public class FetchListQuery : BaseQuery
    {
        /// <summary>
        /// Creates new FetchListQuery object with the specified System Arguments and Database Transaction
        /// </summary>
        /// <param name="sysArgs">System Arguments</param>
        /// <param name="dbTrans">Database Transaction</param>
        public FetchListQuery(ISystemArguments sysArgs, DbTransaction dbTrans)
            : base(sysArgs, dbTrans)
        {
        }

        /// <summary>
        /// Executes query using the specified filter arguments.
        /// </summary>
        /// <param name="fargs">Filter Arguments</param>
        /// <returns>List of Model objects</returns>
        public BindingList<Model> Execute(IDapperFilterArguments fargs)
        {
            string joins = @"
                SELECT
                    PackrunDowntime.PackrunDowntimeId AS [Id],
                    PackrunDowntime.PackrunId,
                    Packrun.PackrunCode AS [Packrun],
                    PackrunDowntime.DowntimeReasonId,
                    DowntimeReason.DowntimeReasonDescription AS [DowntimeReason],
                    PackrunDowntime.Duration,
                    PackrunDowntime.Comments,
                    PackrunDowntime.DeletedDate,
                    PackrunDowntime.ConcurTimeStamp
                FROM
                    PackrunDowntime
                    INNER JOIN DowntimeReason ON PackrunDowntime.DowntimeReasonId = DowntimeReason.DowntimeReasonId
                    INNER JOIN Packrun ON Packrun.PackrunId = PackrunDowntime.PackrunId
            ";

            string where = fargs.AsWhereText();
            return new BindingList<Model>(Dap.ExecuteToArray<Model>(joins, fargs, where, string.Empty, string.Empty).AsList());
        }

        /// <summary>
        /// Model for query
        /// </summary>
        public class Model : BaseQueryModel
        {
            /// <summary>
            /// Gets or sets the Packrun Downtime identifier.
            /// </summary>
            public int Id
            { get; set; }
            /// <summary>
            /// Gets or sets the Packrun Downtime Packrun identifier. 
            /// </summary>
            public int PackrunId
            { get; set; }
            /// <summary>
            /// Gets or sets the Packrun Code attribute. 
            /// </summary>
            public string Packrun { get; set; } = string.Empty;

            /// <summary>
            /// Gets or sets the Packrun Downtime Downtime Reason identifier.
            /// </summary>
            public int DowntimeReasonId
            { get; set; }
            /// <summary>
            /// Gets or sets the Downtime Reason Description attribute.
            /// </summary>
            public string DowntimeReason { get; set; } = string.Empty;
            /// <summary>
            /// Gets or sets Packrun Downtime Duration. 
            /// </summary>
            public int Duration
            { get; set; }
            /// <summary>
            /// Gets or sets Packrun Downtime Comments. 
            /// </summary>
            public string Comments { get; set; } = string.Empty;

            /// <summary>
            /// Concurancy timestamp 
            /// </summary>
            public byte[] ConcurTimeStamp
            { get; set; }

            /// <summary>
            /// Override of GetMappedFieldValue
            /// </summary>
            /// <param name="tableFieldName"></param>
            /// <returns>DapperMappedFieldInfo</returns>
            public override IDapperMappedFieldInfo GetMappedFieldValue(string tableFieldName)
            {
                switch (tableFieldName)
                {
                    case "PackrunDowntimeId":
                        return new MappedFieldInfo("Id", Id);

                    case "PackrunId":
                        return new MappedFieldInfo("PackrunId", PackrunId);

                    case "DowntimeReasonId":
                        return new MappedFieldInfo("DowntimeReasonId", DowntimeReasonId);

                    case "Duration":
                        return new MappedFieldInfo("Duration", Duration);

                    case "Comments":
                        return new MappedFieldInfo("Comments", Comments);

                    default:
                        return base.GetMappedFieldValue(tableFieldName);
                }
            }
        }
    };
}
