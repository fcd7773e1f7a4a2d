/*
 * Reacts to a saved cost characteristic by recalculating operational cost quantities for the
 * single record it belongs to, skipping parent kinds that need no recalculation.
 */
using System.Collections.Generic;
using System.Linq;
using DorleZa.ApplicationLogic.Costs;
using DorleZa.Interfaces;
using DorleZa.Models.Notifications;
using Torvovia.Core;
using Torvovia.Interfaces;
using static DorleZa.BusinessObjects.CharacteristicParent;

namespace DorleZa.ApplicationLogic.NotificationHandlers
{
    public class CostCharacteristicSavedHandler : INotificationHandler<CostCharacteristicSavedNotification>
    {
        IMethodResult INotificationHandler<CostCharacteristicSavedNotification>.Handle(CostCharacteristicSavedNotification notification)
        {
            var characteristicParentId = (CharacteristicParentIndex) notification.CharacteristicParentId;

            // Undefined, Pack and PurchaseOrderHeader parents stop here with an empty
            // MethodResult, so no recalculation runs for them.
            if (characteristicParentId == CharacteristicParentIndex.Undefined || characteristicParentId == CharacteristicParentIndex.Pack ||
                characteristicParentId == CharacteristicParentIndex.PurchaseOrderHeader)
            {
                return new MethodResult();
            }

            var parent = CostUtils.GetCharacteristicParent(notification.SysArgs, notification.DbTrans, notification.CharacteristicParentId);
            // The one unique parent id is wrapped in a list because the calculator takes a list of
            // ids.
            var uniqueParentIds = new List<int> { notification.UniqueParentId }.ToList();

            return OperationalCostCalculator.RecalculateCostQuantitiesByCharacteristicParentId(parent, uniqueParentIds, notification.DbTrans);
        }
    }
}
