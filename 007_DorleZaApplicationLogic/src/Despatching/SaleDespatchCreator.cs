/*
 * Creates sale despatch records from sale order lines and deletes the despatches the data layer
 * reports as unused for an order. CreateDespatchFromOrderLines loads the order and facility ids of
 * the given lines in batches and groups the lines by that pair. It then calls CreateDespatch for
 * each pair that has no despatch yet, and a failure is passed to OnErrorRaised instead of being
 * returned. CreateDespatch opens the order, fills a new despatch with its reference, address,
 * transport company and despatch date, and saves it. All work runs on the system arguments and
 * transaction given to the constructor.
 */
using DorleZa.ApplicationLogic.Interfaces;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace DorleZa.ApplicationLogic.Despatching
{
    public class SaleDespatchCreator : IDespatchCreator
    {
        public event OnErrorDelegate OnErrorRaised;

        private ISystemArguments _sysArgs;
        private DbTransaction _dbTrans;

        public SaleDespatchCreator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        public IMethodResult CreateDespatchFromOrderLines(IEnumerable<int> orderLineIds)
        {
            // Fetch saleorder lines in batches
            var orderLinesDt = FetchOrderLines(orderLineIds);

            // Group the sale orderlines by sale order and facility
            var rowGroup = orderLinesDt.AsEnumerable().GroupBy(ol => new { OrderId = ol.NzInt("OrderID"), FacilityId = ol.NzInt("FacilityId") });

            IMethodResult res = null;

            // Grouping gives one despatch per order and facility pair; for example, lines of one
            // order supplied from two facilities produce two groups and two despatches.
            foreach (var ordergroup in rowGroup)
            {
                var filters = new Despatch.FilterArguments();
                filters.Clear();
                filters.set_OrderId("=", ordergroup.Key.OrderId);
                filters.set_SourceFacilityId("=", ordergroup.Key.FacilityId);
                var despatch = new Despatch(_sysArgs, _dbTrans);
                // The existence check on order and source facility means calling this again for
                // the same lines creates no second despatch for a pair.
                if (!despatch.RecordExists(filters)) // Create the despatch
                {
                    res = CreateDespatch(ordergroup.Key.OrderId, ordergroup.Key.FacilityId);

                    if (!res.IsSuccessful)
                    {
                        // The failing order id and result go to subscribers, and the loop carries
                        // on with the next group either way.
                        OnErrorRaised?.Invoke(ordergroup.Key.OrderId, res);
                    }
                }
            }
            // Success is returned whatever the individual groups produced; per-group failures are
            // seen only through OnErrorRaised.
            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        public IMethodResult RemoveUnusedDespatches(int orderId)
        {
            var filters = new Despatch.FilterArguments();
            filters.set_OrderId("=", orderId);
            var ids = Despatch.FetchUnusedDespatches(_sysArgs, _dbTrans, filters);
            foreach (var id in ids)
            {
                // ThrowIfError turns a failed delete into an exception that leaves this method,
                // since it has no catch, so the remaining ids are not deleted.
                new Despatch(_sysArgs, _dbTrans).DeleteRecord(id).ThrowIfError();
            }
            return new MethodResult(IMethodResult.MethodResultStatus.Success);
        }

        /// <summary>
        /// Creates a despatch based on the SaleOrder OrderId and despatch facilityId
        /// </summary>
        public IMethodResult CreateDespatch(int orderId, int facilityId)
        {
            try
            {
                var order = new Order(_sysArgs, _dbTrans);
                // A failed open throws a MethodResultException, which the first catch below turns
                // back into the returned result.
                order.OpenRecord(orderId).ThrowIfError();
                var despatch = new Despatch(_sysArgs, _dbTrans);
                despatch.AddNew();
                despatch.DespatchRef = order.GetNextDespatchRef(-1);
                despatch.OrderId = orderId;
                despatch.SourceFacilityId = facilityId;
                despatch.FreightForwarderId = -1;
                despatch.Exported = false;

                // Despatch ETA set from order Required By date
                if (Registry.AppReg(_sysArgs).SetETAFromRequiredBy)
                {
                    despatch.EstimatedArrivalDate = order.RequiredDate;
                }

                // Locate the despatch destination address and the associated TC
                var despatchAddressInfo = new DespatchEntityAddressLocator(_sysArgs, _dbTrans).LocateCustomerAddress(order.Customer, facilityId);
                despatch.EntityAddressId = despatchAddressInfo.EntityAddressId;
                despatch.LocalTransportCompanyId = despatchAddressInfo.EntityAddressTransportCompanyId;
                // If the address has no transport company, meaning an id of zero or less, the
                // registry's default transport company is used instead.
                if (despatch.LocalTransportCompanyId <= 0)
                {
                    despatch.LocalTransportCompanyId = Registry.AppReg(_sysArgs).DefaultTransportCompany;
                }

                // Calculate the despatch date
                var despatchDateCalculator = new DespatchDateCalculator(_sysArgs, _dbTrans);
                // The calculator receives the address's own transport company id, not the registry
                // fallback assigned just above.
                despatch.DespatchDate = despatchDateCalculator.Calculate(
                        facilityId,
                        despatchAddressInfo.EntityAddressId,
                        order.Customer.RegionId,
                        order.RequiredDate,
                        despatchAddressInfo.EntityAddressTransportCompanyId
                );

                // The save result is returned as is, so a failed save reaches the caller as an
                // unsuccessful result rather than as an exception.
                return despatch.SaveRecord();
            }
            catch (MethodResultException ex)
            {
                return ex.MethodResult;
            }
            catch (Exception ex)
            {
                return new MethodResult(ex);
            }
        }

        /// <summary>
        /// Loads the OrderID and FacilityId columns for every line of a single order.
        /// </summary>
        private DataTable FetchOrderLines(int orderId)
        {
            var ordLinefilters = new OrderLine.FilterArguments();
            ordLinefilters.set_OrderId("=", orderId);
            string[] columns = new string[] { "OrderID", "FacilityId" };
            var ordLines = new OrderLine(_sysArgs, _dbTrans);
            return (DataTable)ordLines.FetchListWithProperties(ordLinefilters, columns);
        }

        /// <summary>
        /// Fetch in batches, sql had a restriction of 2100 parameters, out of an abundance of caution fetching in batches of 1000.
        /// </summary>
        private DataTable FetchOrderLines(IEnumerable<int> orderLineIds)
        {
            var completeDt = new DataTable();
            // For example, 2500 ids are fetched as batches of 1000, 1000 and 500, which makes
            // three queries.
            foreach (var batch in orderLineIds.InBatches(1000))
            {
                var ordLinefilters = new OrderLine.FilterArguments();
                ordLinefilters.set_Ids("=", batch.ToList());

                string[] columns = new string[] { "OrderID", "FacilityId" };
                var ordLines = new OrderLine(_sysArgs, _dbTrans);
                var orderLinesDt = (DataTable)ordLines.FetchListWithProperties(ordLinefilters, columns);
                // Merging into the empty table takes the columns from the first batch. With no ids
                // at all the table stays empty with no columns, so the caller forms no groups.
                completeDt.Merge(orderLinesDt);
            }
            return completeDt;
        }
    }
}
