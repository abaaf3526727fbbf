// Stand-in for Microsoft.Practices.EnterpriseLibrary.Data.Configuration.DatabaseSettings (Enterprise Library Data
// Access Block): the configuration section "dataConfiguration", whose defaultDatabase names the connection string
// that DatabaseFactory.CreateDatabase() and DatabaseProviderFactory.CreateDefault() open.
using System.Configuration;

namespace Microsoft.Practices.EnterpriseLibrary.Data.Configuration
{
    public class DatabaseSettings : ConfigurationSection
    {
        public const string SectionName = "dataConfiguration";

        [ConfigurationProperty("defaultDatabase", IsRequired = false)]
        public string DefaultDatabase
        {
            get { return (string)this["defaultDatabase"]; }
            set { this["defaultDatabase"] = value; }
        }

        /// <summary>The section in the application's configuration, or null when it declares none.</summary>
        public static DatabaseSettings GetDatabaseSettings()
            => ConfigurationManager.GetSection(SectionName) as DatabaseSettings;
    }
}
