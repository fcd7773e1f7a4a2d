using System.Collections.Generic;
using System.Data;
using DorleZa.RegistryWrappers;
using Torvovia.Core;
using Torvovia.Interfaces;
using Torvovia.WinUI;

namespace DorleZa.ApplicationLogic.Extensions
{
    public static class BusinessObjectExtensions
    {
        /// <summary>
        /// Populates control using FetchLists of BO with default AddItemIndex.AddBlank
        /// </summary>
        /// <param name="bo">The BO</param>
        /// <param name="fargs">Filter arguments</param>
        /// <param name="ctrl">The DevExressControl</param>
        /// <param name="addItem">The Addtem Index</param>
        public static void PopulateLookupEdit(this BaseBusinessClass bo, IFilterArguments fargs, object ctrl, Torvovia.Interfaces.Constants.addItemIndex addItem = Torvovia.Interfaces.Constants.addItemIndex.AddBlank)
        {
            var dt = bo.FetchListForComboControl(fargs);
            Data.AddItemToDataTable(ref dt, addItem);
            UIHelper.ComboBoxBindDataTable(dt, ctrl);
        }

        public static List<DataColumn> ToList(this DataColumnCollection columnCollection)
        {
            var dcol = new DataColumn[columnCollection.Count];
            columnCollection.CopyTo(dcol, 0);
            return new List<DataColumn>(dcol);
        }
    }
}
