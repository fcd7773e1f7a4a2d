// Stand-in for Microsoft Enterprise Library Data Access Application Block: the dataConfiguration
// configuration section, which names the default database.
using System.Configuration;

namespace Microsoft.Practices.EnterpriseLibrary.Data.Configuration
{
    public class DatabaseSettings : ConfigurationSection
    {
        public const string SectionName = "dataConfiguration";

        private const string defaultDatabaseProperty = "defaultDatabase";

        [ConfigurationProperty(defaultDatabaseProperty, IsRequired = false)]
        public string DefaultDatabase
        {
            get { return (string)this[defaultDatabaseProperty]; }
            set { this[defaultDatabaseProperty] = value; }
        }
    }
}
