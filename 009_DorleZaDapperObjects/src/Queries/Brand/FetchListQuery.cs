using Dapper;
using Torvovia.Core.DapperQueries;
using Torvovia.Interfaces;
using System;
using System.ComponentModel;
using System.Data.Common;

namespace DorleZa.DapperObjects.Queries.Brand
{
    public class FetchListQuery : BaseQuery
    {
        /// <summary>
        /// Initialises New Fetch list query Object
        /// </summary>
        /// <param name="sysArgs"></param>
        public FetchListQuery(ISystemArguments sysArgs, DbTransaction dbTrans) 
            : base(sysArgs, dbTrans)
        { }

        /// <summary>
        /// Fetches Multiple Records as defined by the filter pass to it.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns>List of Object from database with sorting and filters</returns>
        public BindingList<Model> Execute(IDapperFilterArguments fargs)
        {
            string joins = @"SELECT
                [dbo].[Brand].BrandId AS [ID],
                [dbo].[Brand].BrandCode AS [Code],
                [dbo].[Brand].BrandDescription AS [Description],
                [dbo].[Brand].DeletedDate,
                [dbo].[Brand].ConcurTimeStamp
                FROM [dbo].[Brand]";
            string where = fargs.AsWhereText();
            string orderBy = @" ORDER BY 
                [dbo].[Brand].BrandCode ASC, 
                [dbo].[Brand].BrandDescription ASC";
            return new BindingList<Model>(Dap.ExecuteToArray<Model>(joins, fargs, where, string.Empty, orderBy).AsList());
        }

        /// <summary>
        /// Model for query
        /// </summary>
        public class Model : BaseQueryModel
        {
            /// <summary>
            /// Gets or sets the Brand identifier.
            /// </summary>
            public int Id
            { get; set; }
            /// <summary>
            /// Gets or sets the Brand Code.
            /// </summary>
            public string Code { get; set; }
            /// <summary>
            /// Gets or sets the Brand Description. 
            /// </summary>
            public string Description { get; set; }
            /// <summary>
            /// Gets or sets Brand Deleted Date. 
            /// </summary>
            public DateTime DeletedDate { get; set; }
            /// <summary>
            /// Gets or sets Brand Concur Time Stamp. 
            /// </summary>
            public byte[] ConcurTimeStamp { get; set; }

            /// <summary>
            /// Override of GetMappedFieldValue
            /// </summary>
            /// <param name="tableFieldName"></param>
            /// <returns>DapperMappedFieldInfo</returns>
            public override IDapperMappedFieldInfo GetMappedFieldValue(string tableFieldName)
            {
                switch (tableFieldName)
                {
                    case "BrandId":
                        return new MappedFieldInfo("Id", Id);

                    case "BrandCode":
                        return new MappedFieldInfo("Code", Code);

                    case "BrandDescription":
                        return new MappedFieldInfo("Description", Description);

                    default:
                        return base.GetMappedFieldValue(tableFieldName);
                }
            }
        }
    }
}
