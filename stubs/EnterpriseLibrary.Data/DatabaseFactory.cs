// Stand-in for Microsoft Enterprise Library Data Access Application Block: DatabaseFactory, which
// builds a Database from a connection string named in the application's configuration.
using System;
using System.Configuration;
using Microsoft.Practices.EnterpriseLibrary.Data.Configuration;
using Microsoft.Practices.EnterpriseLibrary.Data.Sql;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    public static class DatabaseFactory
    {
        /// <summary>The database named by defaultDatabase in the dataConfiguration section.</summary>
        public static Database CreateDatabase()
        {
            DatabaseSettings settings = ConfigurationManager.GetSection(DatabaseSettings.SectionName) as DatabaseSettings;
            if (settings == null || string.IsNullOrEmpty(settings.DefaultDatabase))
                throw new InvalidOperationException("The configuration has no dataConfiguration section naming a defaultDatabase.");
            return CreateDatabase(settings.DefaultDatabase);
        }

        public static Database CreateDatabase(string name)
        {
            ConnectionStringSettings connectionString = ConfigurationManager.ConnectionStrings[name];
            if (connectionString == null)
                throw new ConfigurationErrorsException("The connection string '" + name + "' is not in the configuration.");
            if (!string.IsNullOrEmpty(connectionString.ProviderName) && connectionString.ProviderName != "System.Data.SqlClient")
                throw new ConfigurationErrorsException("The provider '" + connectionString.ProviderName + "' of connection string '" + name + "' is not supported.");
            return new SqlDatabase(connectionString.ConnectionString);
        }
    }
}
