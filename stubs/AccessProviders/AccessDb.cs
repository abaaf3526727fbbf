// Stand-in for the Access providers' data access: the OleDb connection to the membership database that a provider's
// connectionStringName names (Web.config), commands with positional parameters, and the user rows the three
// providers share (table aspnet_Users; the schema is App_Data/ASPNetDB.access.sql).
using System;
using System.Collections.Specialized;
using System.Configuration;
using System.Configuration.Provider;
using System.Data;
using System.Data.OleDb;

namespace AccessProviders
{
    internal sealed class AccessDb
    {
        readonly string connectionString;

        public AccessDb(NameValueCollection config)
        {
            string name = config["connectionStringName"];
            if (string.IsNullOrEmpty(name)) throw new ProviderException("The attribute 'connectionStringName' is missing or empty.");
            ConnectionStringSettings cs = ConfigurationManager.ConnectionStrings[name];
            if (cs == null || string.IsNullOrEmpty(cs.ConnectionString))
                throw new ProviderException("The connection name '" + name + "' was not found in the applications configuration or the connection string is empty.");
            connectionString = cs.ConnectionString;
            config.Remove("connectionStringName");
        }

        public OleDbConnection Open()
        {
            var conn = new OleDbConnection(connectionString);
            conn.Open();
            return conn;
        }

        public static OleDbCommand Command(OleDbConnection conn, string sql, params object[] values)
        {
            var cmd = new OleDbCommand(sql, conn);
            foreach (object v in values)
            {
                var p = new OleDbParameter();
                p.Value = v ?? DBNull.Value;
                if (v is DateTime) p.OleDbType = OleDbType.Date;
                cmd.Parameters.Add(p);
            }
            return cmd;
        }

        public static int Execute(OleDbConnection conn, string sql, params object[] values)
        {
            using (var cmd = Command(conn, sql, values)) return cmd.ExecuteNonQuery();
        }

        public static object Scalar(OleDbConnection conn, string sql, params object[] values)
        {
            using (var cmd = Command(conn, sql, values))
            {
                object v = cmd.ExecuteScalar();
                return v is DBNull ? null : v;
            }
        }

        public static DataTable Table(OleDbConnection conn, string sql, params object[] values)
        {
            var table = new DataTable();
            using (var cmd = Command(conn, sql, values))
            using (var reader = cmd.ExecuteReader()) table.Load(reader);
            return table;
        }

        /// <summary>The key of a user row, or null.</summary>
        public static string UserId(OleDbConnection conn, string userName)
        {
            return Scalar(conn, "SELECT UserId FROM aspnet_Users WHERE UserName = ?", userName) as string;
        }

        /// <summary>The key of the user row, added when missing (anonymous profiles add theirs this way).</summary>
        public static string EnsureUser(OleDbConnection conn, string userName, bool isAnonymous)
        {
            string id = UserId(conn, userName);
            if (id != null) return id;
            id = Guid.NewGuid().ToString();
            Execute(conn, "INSERT INTO aspnet_Users (UserId, UserName, IsAnonymous, LastActivityDate) VALUES (?, ?, ?, ?)",
                id, userName, isAnonymous, Now);
            return id;
        }

        /// <summary>Access keeps local times, to the second.</summary>
        public static DateTime Now
        {
            get { DateTime n = DateTime.Now; return new DateTime(n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second); }
        }

        public static DateTime Date(object v, DateTime ifNull)
        {
            return v == null || v is DBNull ? ifNull : Convert.ToDateTime(v);
        }

        public static string Setting(NameValueCollection config, string key, string defaultValue)
        {
            string v = config[key];
            config.Remove(key);
            return string.IsNullOrEmpty(v) ? defaultValue : v;
        }

        public static bool Setting(NameValueCollection config, string key, bool defaultValue)
        {
            return Convert.ToBoolean(Setting(config, key, defaultValue.ToString()));
        }

        public static int Setting(NameValueCollection config, string key, int defaultValue)
        {
            return Convert.ToInt32(Setting(config, key, defaultValue.ToString()));
        }
    }
}
