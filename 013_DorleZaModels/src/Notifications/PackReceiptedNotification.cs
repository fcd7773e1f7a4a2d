/*
 * Notification payload listing pack ids together with system arguments and a database transaction.
 */
using Torvovia.Interfaces;
using System.Data.Common;

namespace DorleZa.Models.Notifications
{
    public class PackReceiptedNotification : INotification
    {
        public ISystemArguments SysArgs { get; set; }
        public DbTransaction DbTrans { get; set; }
        public int[] PackIds { get; set; }
        /// <summary>
        /// Sets only the arguments and the transaction; PackIds stays null until it is assigned.
        /// </summary>
        public PackReceiptedNotification(ISystemArguments sysArgs, DbTransaction dbTrans)
        {
            SysArgs = sysArgs;
            DbTrans = dbTrans;
        }
    }
}
