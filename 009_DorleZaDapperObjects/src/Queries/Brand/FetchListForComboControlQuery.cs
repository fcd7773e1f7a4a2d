using Dapper;
using Dapper.Contrib.Extensions;
using Torvovia.Core.DapperQueries;
using Torvovia.Interfaces;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;

namespace DorleZa.DapperObjects.Queries.Brand
{
    public class FetchListForComboControlQuery : BaseQuery
    {
        /// <summary>
        /// Initialises New Fetch list query Object
        /// </summary>
        /// <param name="sysArgs"></param>
        public FetchListForComboControlQuery(ISystemArguments sysArgs, DbTransaction dbTrans) 
            : base(sysArgs, dbTrans)
        { }

        /// <summary>
        /// Fetches Multiple Records as defined by the filter pass to it.
        /// </summary>
        /// <param name="fargs"></param>
        /// <returns>List of Object from database with sorting and filters</returns>
        public List<Model> Execute(IDapperFilterArguments fargs)
        {
            string joins = @"SELECT
                [dbo].[Brand].BrandId AS [ID],
                [dbo].[Brand].BrandCode,
                [dbo].[Brand].BrandDescription
                FROM [dbo].[Brand]";
            string where = fargs.AsWhereText();
            string orderBy = @"ORDER BY 
                [dbo].[Brand].BrandCode ASC, 
                [dbo].[Brand].BrandDescription ASC";
            return Dap.ExecuteToArray<Model>(joins, fargs, where, string.Empty, orderBy).AsList();
        }

        /// <summary>
        /// Model for query
        /// </summary>
        public class Model : BaseQueryModel, ISelectableItem
        {
            /// <summary>
            /// Gets or sets the Brand identifier.
            /// </summary>
            public int Id
            { get; set; }
            /// <summary>
            /// Gets or sets the Brand Code.
            /// </summary>
            [DisplayName("Code")]
            public string BrandCode { get; set; }
            /// <summary>
            /// Gets or sets the Brand Description. 
            /// </summary>
            [DisplayName("Description")]
            public string BrandDescription { get; set; }

            /// <summary>
            /// Gets or sets "Selected" flag. 
            /// </summary>
            [Computed]
            [System.ComponentModel.DataAnnotations.Display(AutoGenerateField = false)]
            public bool Selected { get; set; }
        }
    }
}
