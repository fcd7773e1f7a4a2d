/*
 * Responds to record-modified notifications by checking what kind of object changed. Costs are
 * recalculated only for purchase order sundry costs and for completed packruns; any other object
 * gets an empty MethodResult.
 */
using System.Collections.Generic;
using DorleZa.ApplicationLogic.Costs;
using DorleZa.BusinessObjects;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.NotificationHandlers
{
    public class RecordModifiedHandler : INotificationHandler<RecordModifiedNotification>
    {
        #region INotificationHandler<RecordModifiedNotification> Members

        public IMethodResult Handle(RecordModifiedNotification notification)
        {
            // The as-cast yields null for other types, so each branch runs only for its own object
            // type. A sundry cost is checked first and returns before the packrun test is reached.
            var purchaseOrderSundryCost = notification.Object as PurchaseOrderSundryCost;

            if (purchaseOrderSundryCost != null)
            {
                // Cost records are created for just this one sundry cost, using the object's own
                // system arguments and transaction.
                return new PurchaseOrderProductCostCalculator(purchaseOrderSundryCost.SysArgs, purchaseOrderSundryCost.DbTransaction)
                    .CreateRecordsForPurchaseOrderSundryCost(new List<int>() { (int)purchaseOrderSundryCost.ID });
            }

            var packrun = notification.Object as Packrun;

            if (packrun != null)
            {
                // Only calculate costs if an operational cost is enabled for packrun operation
                if (!Registry.AppReg(packrun.SysArgs).EnableOperationalCostsOnPackrun)
                {
                    return new MethodResult();
                }

                // Only update costs for Completed packruns
                if (packrun.PackrunStatusId == (int)PackrunStatus.PackrunStatusIndex.Completed)
                {
                    var calculator = new OperationalCostCalculator(packrun.SysArgs, packrun.DbTransaction);
            
                    return calculator.RecalculatePackrunOperationalCostsByPackrunIds(new List<int>() { (int)packrun.ID });
                }
            }
            
            return new MethodResult();
        }

        #endregion
    }
}
