// Stand-in for Microsoft.Practices.EnterpriseLibrary.Data.DatabaseProviderFactory and DatabaseFactory (Enterprise
// Library Data Access Block): open a Database by the name of a connection string in the application's configuration.
// providerName System.Data.SqlClient (or none) gives a SqlDatabase; any other gives a GenericDatabase over the
// provider factory registered under that invariant name (DbProviderFactories).
using System;
using System.Configuration;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data.Configuration;
using Microsoft.Practices.EnterpriseLibrary.Data.Sql;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    public class DatabaseProviderFactory
    {
        private const string SqlClientProvider = "System.Data.SqlClient";

        /// <summary>The database that the dataConfiguration section's defaultDatabase names.</summary>
        public Database CreateDefault()
        {
            string name = DatabaseSettings.GetDatabaseSettings()?.DefaultDatabase;
            if (string.IsNullOrEmpty(name))
                throw new InvalidOperationException("The configuration names no default database (section dataConfiguration, attribute defaultDatabase).");
            return Create(name);
        }

        /// <summary>The database of the connection string with this name.</summary>
        public Database Create(string name)
        {
            if (string.IsNullOrEmpty(name)) throw new ArgumentException("No database name was given.", nameof(name));
            ConnectionStringSettings settings = ConfigurationManager.ConnectionStrings[name];
            if (settings == null)
                throw new InvalidOperationException("The connection string \"" + name + "\" is not in the configuration.");
            string provider = string.IsNullOrEmpty(settings.ProviderName) ? SqlClientProvider : settings.ProviderName;
            if (provider == SqlClientProvider)
                return new SqlDatabase(settings.ConnectionString);
            return new GenericDatabase(settings.ConnectionString, DbProviderFactories.GetFactory(provider));
        }
    }

    public static class DatabaseFactory
    {
        public static Database CreateDatabase() => new DatabaseProviderFactory().CreateDefault();

        public static Database CreateDatabase(string name) => new DatabaseProviderFactory().Create(name);
    }
}
