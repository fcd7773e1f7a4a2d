/*
 * Picks the delivery address and transport company to use when despatching to a customer. It opens
 * the customer's entity and lists its addresses with transport companies as of now for the
 * facility. It prefers the customer's stored delivery address and falls back to the first listed
 * row. A missing transport company is then filled from the customer's default, and after that from
 * the application default.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using DorleZa.ApplicationLogic.Structures;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.Despatching
{
    public class DespatchEntityAddressLocator
    {
        private ISystemArguments _sysArgs;

        private DbTransaction _dbTrans;

        public DespatchEntityAddressLocator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        public DespatchAddressInfo LocateCustomerAddress(Customer customer, int facilityId)
        {
            var entity = new Entity(_sysArgs, _dbTrans);
            entity.OpenRecord(customer.EntityId).ThrowIfError();

            var addressesInfo = entity.FetchListofAddressIdsWithTransportCompany(DateTime.Now, Convert.ToInt32(customer.ID), facilityId);
            if (addressesInfo.Rows.Count == 0)
            {
                throw new ApplicationException("No addresses found.");
            }
            // The customer's DeliveryAddressId is looked for among the listed rows. If it is
            // absent, the first row is used; that row exists because an empty list has already
            // thrown above.
            var chosenAddress = addressesInfo.AsEnumerable().Where(a => a.NzInt("ID") == customer.DeliveryAddressId).FirstOrDefault();
            if (chosenAddress == null)
            {
                chosenAddress = addressesInfo.AsEnumerable().First();
            }
            var transportCompanyId = chosenAddress.NzInt("TransportCompanyId");
            // The transport company fallbacks run only for a customer with a positive ID.
            if (customer != null && Convert.ToInt32(customer.ID) > 0)
            {
                // An id of zero or less counts as unset, so each fallback applies only while no
                // positive id has been found. If the application default is also unset, that value
                // is returned as it is.
                if (transportCompanyId <= 0)
                {
                    transportCompanyId = customer.DefaultTransportCompanyId;
                }
                if (transportCompanyId <= 0)
                {
                    transportCompanyId = Registry.AppReg(_sysArgs).DefaultTransportCompany;
                }
            }
            return new DespatchAddressInfo(chosenAddress.NzInt("ID"), transportCompanyId);
        }
    }
}
