/*
 * Wires the notification handlers into the application's object events, one new handler instance
 * per notification type, so cost characteristic saves, record modifications and pack receipts each
 * reach their handler.
 */
using DorleZa.ApplicationLogic.Payments;
using DorleZa.Models.Notifications;
using Torvovia.Core;
using Torvovia.Interfaces;

namespace DorleZa.ApplicationLogic.NotificationHandlers
{
    public static class NotificationRegistry
    {
        public static void Register(ISeltaRenApplication app)
        {
            app.SysArgs.ObjectEvents.RegisterHandler<CostCharacteristicSavedNotification>(new CostCharacteristicSavedHandler());
            app.SysArgs.ObjectEvents.RegisterHandler<RecordModifiedNotification>(new RecordModifiedHandler());
            app.SysArgs.ObjectEvents.RegisterHandler<PackReceiptedNotification>(new PaymentAccountHelper());
        }
    }
}
