/*
 * Typed accessors for the filters that pick pallet lines for stored-cost recalculation. Supplier
 * ids are filtered on the supplier module table and the season id on the planting table, each kept
 * in the base class's table and column filter store. RequiresCostCalculation is carried as a plain
 * flag.
 */
using DorleZa.BusinessObjects;
using DorleZa.Interfaces;
using Torvovia.Core;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using static Torvovia.Core.RadExtensions;
using DorleZa.Models;
using System.Runtime.CompilerServices;

namespace DorleZa.ApplicationLogic.StoredCosts
{
    public class StoredCostCalculationFilterArguments : BaseFilterArguments
    {
        public bool RequiresCostCalculation { get; set; }

        public int get_SupplierId(string arithOperator = "=")
        {
            // Passes 0 as the fallback value for when no supplier filter has been set.
            return GetFilterValue<int>("[dbo].[SupplierModule]", "SupplierId", 0);
        }

        public void set_SupplierId(string arithOperator = "=", int value = 0)
        {
            SetFilter("[dbo].[SupplierModule]", "SupplierId", DbType.Int32, value, arithOperator);
        }

        /// <summary>
        /// Sets a list-valued filter on the same column as set_SupplierId, and passes SupplierIds
        /// as both extra names that SetFilter takes.
        /// </summary>
        public void set_SupplierIds(string arithOperator = "=", List<int> value = null)
        {
            SetFilter("[dbo].[SupplierModule]", "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds");
        }

        public int get_SeasonId(string arithOperator = "=")
        {
            return GetFilterValue<int>("[dbo].[Planting]", "SeasonId", 0);
        }

        public void set_SeasonId(string arithOperator = "=", int value = 0)
        {
            SetFilter("[dbo].[Planting]", "SeasonId", DbType.Int32, value, arithOperator);
        }
    }
}
