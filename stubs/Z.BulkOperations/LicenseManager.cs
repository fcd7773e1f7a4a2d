// Stands in for Z.BulkOperations.LicenseManager, which 017 PrintingService.svc.vb calls at start-up.
// The stand-in keeps the licences it is given and checks none: ValidateLicense reports that.
using System.Collections.Generic;

namespace Z.BulkOperations
{
    public enum ProviderType
    {
        SqlServer
    }

    public static class LicenseManager
    {
        private static readonly Dictionary<string, string> Licenses = new Dictionary<string, string>();

        public static void AddLicense(string licenseName, string licenseKey)
        {
            Licenses[licenseName] = licenseKey;
        }

        public static bool ValidateLicense(out string licenseErrorMessage, ProviderType providerType)
        {
            licenseErrorMessage = "The Z.BulkOperations stand-in validates no licence (" + Licenses.Count + " added).";
            return false;
        }
    }
}
