/*
 * Works out the date a despatch should leave so that it arrives by a required date, by subtracting
 * a stored number of days from that date. Two application registry switches pick where the days
 * come from: freight times keyed by the address's destination region, facility and transport
 * company, or delivery days keyed by source facility and region. The freight-times switch is
 * tested first, so if both are on, delivery days are never read. A lookup that finds nothing, or
 * neither switch being set, gives the current moment instead.
 */
using System;
using System.Data.Common;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.Despatching
{
    public class DespatchDateCalculator
    {
        private ISystemArguments _sysArgs;

        private DbTransaction _dbTrans;

        public DespatchDateCalculator(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            _sysArgs = sysArgs;
            _dbTrans = dbTrans;
        }

        /// <summary>
        /// Example: a requiredDate of 10 June with a freight time of 3 days gives 7 June. The
        /// regionId argument is used only by the delivery-days branch. The freight branch uses
        /// DestinationRegionId from the opened address record instead.
        /// </summary>
        public DateTime Calculate(int facilityId, int entityAddressId, int regionId, DateTime requiredDate, int addressTransportCompanyId)
        {
            if (Registry.AppReg(_sysArgs).DispatchDateFromFreightTimes)
            {
                var address = new EntityAddress(_sysArgs, _dbTrans);
                if (address.OpenRecord(entityAddressId).IsSuccessful)
                {
                    var fargs = new FreightTimes.FilterArguments();
                    fargs.set_DeliveryRegionId("=", address.DestinationRegionId);
                    fargs.set_FacilityId("=", facilityId);
                    fargs.set_TransportCompanyId("=", addressTransportCompanyId);

                    var freightTimes = new FreightTimes(_sysArgs, _dbTrans);
                    if (freightTimes.OpenRecordByFilterArguments(fargs).IsSuccessful)
                    {
                        return requiredDate.AddDays(freightTimes.Days * -1);
                    }
                }

                // Reached when the address cannot be opened or no freight-time row matches. The
                // result is the current date and time, not a date derived from requiredDate.
                return DateTime.Now;
            }
            if (Registry.AppReg(_sysArgs).DispatchDateFromDeliveryDaysToRegion)
            {
                var deliveryDaysToRegion = new DeliveryDaysToRegion(_sysArgs, _dbTrans);
                var fargs = new DeliveryDaysToRegion.FilterArguments();
                fargs.set_SourceFacilityId("=", facilityId);
                fargs.set_RegionId("=", regionId);
                if (deliveryDaysToRegion.OpenRecordByFilterArguments(fargs).IsSuccessful)
                {
                    return requiredDate.AddDays(deliveryDaysToRegion.DeliveryDays * -1);
                }

                return DateTime.Now;
            }

            return DateTime.Now;
        }
    }
}
