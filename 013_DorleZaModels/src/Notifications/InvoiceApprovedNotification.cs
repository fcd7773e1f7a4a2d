/*
 * Notification payload that names invoices by type and a list of ids. It also carries system
 * arguments, a transaction, and flags for automatic emailing and skipping the email dialog.
 */
using Torvovia.Interfaces;
using System.Collections.Generic;
using System.Data.Common;

namespace DorleZa.Models.Notifications
{
    public class InvoiceApprovedNotification : INotification
    {
        public ISystemArguments SysArgs { get; set; }
        public DbTransaction DbTransaction { get; set; }
        public int InvoiceTypeId { get; set; }
        public List<int> InvoiceIds { get; set; }
        public bool AutoEmail { get; set; }
        public bool ByPassEmailDialog { get; set; }
    }
}
