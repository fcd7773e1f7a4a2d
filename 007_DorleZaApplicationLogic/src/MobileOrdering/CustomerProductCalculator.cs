/*
 * Builds the customer/product pairs offered for mobile ordering and attaches each pair's current
 * default price. The pairs come from two sources. Explicit CustomerMobileProduct links are flagged
 * for quick search. CustomerMobileProductAttribute rows have their ID lists turned into product
 * filters. Both sources consider only customers with mobile orders enabled, and a customerId of 0
 * means every such customer. Prices are then read from pricing periods that have not ended yet and
 * matched to each pair by customer and product.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.BusinessObjects;
using DorleZa.BusinessObjects.Extensions;
using Torvovia.Core;
using Torvovia.Interfaces;
using Util = DorleZa.BusinessObjects.Util;

namespace DorleZa.ApplicationLogic.MobileOrdering
{
    public class CustomerProductCalculator
    {
        /// <summary>
        /// Explicit links are collected first and attribute matches are appended to the same set,
        /// so pricing runs once over the combined results. AddPricingInfo only fills pairs already
        /// in the set, which is why it runs last.
        /// </summary>
        public static IEnumerable<CustomerProductResult> FetchProducts(ISystemArguments sysArgs, DbTransaction dbTrans,
            int customerId = 0)
        {
            var definedResults = FetchDefinedProducts(sysArgs, dbTrans, customerId);
            definedResults.AddRange(FetchProductsByAttributes(sysArgs, dbTrans, customerId));
            AddPricingInfo(sysArgs, dbTrans, ref definedResults);
            return definedResults.AsEnumerable();
        }

        #region Mobile ordering

        /// <summary>
        /// Returns one result per distinct customer/product link, each with ShowInQuickSearch set
        /// in code.
        /// </summary>
        private static HashSet<CustomerProductResult> FetchDefinedProducts(ISystemArguments sysArgs,
            DbTransaction dbTrans,
            int customerId = 0)
        {
            var answer = new HashSet<CustomerProductResult>();

            var dataTable = new DataTable();
            var sql = @"
                SELECT DISTINCT
                    CustomerMobileProduct.CustomerId,
                    CustomerMobileProduct.ProductId,
                    CAST(1 AS BIT) AS ShowInQuickSearch
                FROM
                    CustomerMobileProduct
                INNER JOIN Customer ON Customer.CustomerId = CustomerMobileProduct.CustomerId
            ";

            // ProductId > 0 excludes links with no product. The customer filter is merged in so
            // the generated WHERE can test Customer.EnableMobileOrders through the join.
            var filters = new CustomerMobileProduct.FilterArguments();
            filters.set_ProductId(">", 0);

            // A customerId of 0 or below leaves the customer unrestricted, so links for every
            // mobile-enabled customer come back.
            if (customerId > 0)
            {
                filters.set_CustomerId("=", customerId);
            }

            var customerFilters = new Customer.FilterArguments();
            customerFilters.set_EnableMobileOrders("=", true);
            filters.FilterParameters.AddRange(customerFilters.FilterParameters);
            using (var cmd = Data.CreateCommand(sysArgs, dbTrans, filters, sql, Data.CreateWhereFromArrayList(filters)))
            {
                dataTable = Data.ExecuteDataTable(sysArgs, dbTrans, cmd);
            }

            foreach (DataRow result in dataTable.Rows)
            {
                answer.Add(new CustomerProductResult(result.NzInt("CustomerId"), result.NzInt("ProductId"))
                {
                    ShowInQuickSearch = true
                });
            }

            return answer;
        }

        /// <summary>
        /// Each attribute row becomes one product query, and every product it returns is paired
        /// with that row's customer. A customer with several attribute rows therefore gets the
        /// union of their matches. These results carry no quick-search flag. A null or empty
        /// attribute table gives an empty result.
        /// </summary>
        public static IEnumerable<CustomerProductResult> FetchProductsByAttributes(ISystemArguments sysArgs,
            DbTransaction dbTrans,
            int customerId = 0)
        {
            var answer = new HashSet<CustomerProductResult>();

            var dataTable = FetchCustomerProductAttributes(sysArgs, dbTrans, customerId);
            if ((dataTable != null) && (dataTable.Rows.Count > 0))
            {
                foreach (DataRow row in dataTable.Rows)
                {
                    var args = BuildProductArguments(row);
                    var productResults =
                        ((DataTable) new Product(sysArgs, dbTrans).FetchListWithProperties(args));

                    // The parameter is overwritten with the row's own customer, because with
                    // customerId 0 the rows span many customers.
                    customerId = row.NzInt("CustomerID");

                    foreach (DataRow result in productResults.Rows)
                    {
                        answer.Add(new CustomerProductResult(customerId, result.NzInt("ProductId")));
                    }
                }
            }

            return answer.AsEnumerable();
        }

        /// <summary>
        /// Reads whole attribute rows for mobile-enabled customers, narrowed to one customer when
        /// customerId is positive. Every column is selected because each row is later loaded into a
        /// CustomerMobileProductAttribute object.
        /// </summary>
        private static DataTable FetchCustomerProductAttributes(ISystemArguments sysArgs, DbTransaction dbTrans,
            int customerId = 0)
        {
            var args = new CustomerMobileProductAttribute.FilterArguments();
            var cargs = new Customer.FilterArguments();
            cargs.set_EnableMobileOrders("=", true);
            if (customerId > 0)
            {
                cargs.set_Id("=", customerId);
            }

            args.MergeFilterArgs(cargs);
            string sql = @"
                SELECT CustomerMobileProductAttribute.* FROM CustomerMobileProductAttribute
                INNER JOIN Customer ON CustomerMobileProductAttribute.CustomerId = Customer.CustomerId";

            using (var cmd = Data.CreateCommand(sysArgs, dbTrans, args, sql, Data.CreateWhereFromArrayList(args)))
            {
                return Data.ExecuteDataTable(sysArgs, dbTrans, cmd);
            }
        }

        /// <summary>
        /// Adds one "=" condition for each attribute ID list that has entries, and empty lists add
        /// nothing. An attribute row with every list empty therefore yields arguments with no
        /// conditions from this method. Example: ProduceIds {3, 7} with GradeIds empty gives only a
        /// ProduceIds condition on 3 and 7.
        /// </summary>
        private static IFilterArguments BuildProductArguments(DataRow row)
        {
            var bofilters = new Product.FilterArguments();
            bofilters.Clear();
            var mpa = new CustomerMobileProductAttribute();
            mpa.PopulatePropertiesFromDataRow(row);
            if (mpa.ProduceIds.Count > 0)
            {
                bofilters.set_ProduceIds("=", AsListOfInt(mpa.ProduceIds));
            }

            if (mpa.VarietyIds.Count > 0)
            {
                bofilters.set_VarietyIds("=", AsListOfInt(mpa.VarietyIds));
            }

            if (mpa.ProductColourIds.Count > 0)
            {
                bofilters.set_ProductColourIds("=", AsListOfInt(mpa.ProductColourIds));
            }

            if (mpa.GradeIds.Count > 0)
            {
                bofilters.set_GradeIds("=", AsListOfInt(mpa.GradeIds));
            }

            if (mpa.ProductSizeIds.Count > 0)
            {
                bofilters.set_ProductSizeIds("=", AsListOfInt(mpa.ProductSizeIds));
            }

            if (mpa.HandlingUnitIds.Count > 0)
            {
                bofilters.set_HandlingUnitIds("=", AsListOfInt(mpa.HandlingUnitIds));
            }

            if (mpa.PackTypeIds.Count > 0)
            {
                bofilters.set_PackTypeIds("=", AsListOfInt(mpa.PackTypeIds));
            }

            if (mpa.BrandIDs.Count > 0)
            {
                bofilters.set_BrandIds("=", AsListOfInt(mpa.BrandIDs));
            }

            if (mpa.ItemBrandIds.Count > 0)
            {
                bofilters.set_ItemBrandIds("=", AsListOfInt(mpa.ItemBrandIds));
            }

            if (mpa.FruitLabelIds.Count > 0)
            {
                bofilters.set_FruitLabelIds("=", AsListOfInt(mpa.FruitLabelIds));
            }

            return bofilters;
        }

        /// <summary>
        /// Convert.ToInt32 turns each boxed value into an int. A null becomes 0 and a non-numeric
        /// string throws FormatException.
        /// </summary>
        private static List<int> AsListOfInt(List<object> values)
        {
            return values.ConvertAll(value => Convert.ToInt32(value));
        }

        #endregion

        #region Helper methods

        /// <summary>
        /// Builds a lookup over every current price row and copies the Price of the first row
        /// matching each result's customer and product into DefaultPrice. Results with no match
        /// keep their existing DefaultPrice.
        /// </summary>
        private static void AddPricingInfo(ISystemArguments sysArgs, DbTransaction dbTrans,
            ref HashSet<CustomerProductResult> results)
        {
            var priceTable = FetchCustomerProductPricing(sysArgs, dbTrans);
            var keyFields = new[]
            {
                CustomerProductPricing.FieldNames.CustomerId,
                CustomerProductPricing.FieldNames.ProductId
            };

            var lookup = priceTable.AsEnumerable().ToLookup(dr => Util.GroupData(dr, keyFields));

            foreach (var result in results)
            {
                // The key is the two IDs joined with a comma, so customer 12 and product 345 give
                // "12,345". It matches only when Util.GroupData builds its key from the same two
                // fields in the same form.
                var compositeKey = string.Join(",", new[] {result.CustomerId, result.ProductId});
                var row = lookup[compositeKey]
                    .FirstOrDefault();

                if (row != null)
                {
                    result.DefaultPrice = row.NzDec(CustomerProductPricing.FieldNames.Price);
                }
            }
        }

        /// <summary>
        /// Queries CustomerProductPricing once for each group of at most 500 period IDs, which
        /// keeps each query's ID list bounded. Every batch is merged into one table of customer,
        /// product and price. With no current periods no query runs and the table stays empty.
        /// </summary>
        public static DataTable FetchCustomerProductPricing(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            var priceCommonPeriods = FetchCurrentPricingPeriods(sysArgs, dbTrans);

            var answer = new DataTable();
            foreach (var batch in priceCommonPeriods.InBatches(500))
            {
                var filters = new CustomerProductPricing.FilterArguments();
                filters.set_CustomerPricingPeriodIds("=", batch.ToList());
                var properties = new List<string>
                {
                    CustomerProductPricing.FieldNames.CustomerId,
                    CustomerProductPricing.FieldNames.ProductId,
                    CustomerProductPricing.FieldNames.Price
                };

                var batchTable = (DataTable) new CustomerProductPricing(sysArgs, dbTrans).FetchListWithProperties(
                    filters, properties);
                answer.Merge(batchTable);
            }

            return answer;
        }

        /// <summary>
        /// Selects pricing periods whose EndDate is after the local current time, with duplicate
        /// IDs removed. The start date is not tested, so periods that have not begun also count.
        /// </summary>
        public static List<int> FetchCurrentPricingPeriods(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            var filters = new CustomerPricingPeriod.FilterArguments();
            filters.set_EndDate(">", DateTime.Now);
            var dt = ((DataTable) new CustomerPricingPeriod(sysArgs, dbTrans).FetchListWithProperties(filters));
            return (dt.AsEnumerable().Select(dr =>
                    dr.NzInt(CustomerPricingPeriod.FieldNames.CustomerPricingPeriodId))
                .Distinct()
            ).ToList();
        }

        #endregion
    }
}
