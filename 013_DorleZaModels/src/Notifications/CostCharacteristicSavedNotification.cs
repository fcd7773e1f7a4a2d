/*
 * Notification payload carrying system arguments, a database transaction and two parent
 * identifiers for a cost characteristic.
 */
using Torvovia.Interfaces;
using System.Data.Common;

namespace DorleZa.Models.Notifications
{
    public class CostCharacteristicSavedNotification : INotification
    {
        public ISystemArguments SysArgs { get; set; }

        public DbTransaction DbTrans { get; set; }

        public int CharacteristicParentId { get; set; }

        public int UniqueParentId { get; set; }

    }
}
