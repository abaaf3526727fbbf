// Stand-in for SMO's Server, its Information, Settings and Databases, and Database: the server version, the data
// folders, whether a database is there, its size, and taking it offline and online, asked of the server in T-SQL.
using System;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Smo
{
    public class Server
    {
        public Server(ServerConnection connection)
        {
            ConnectionContext = connection;
            Information = new Information(this);
            Settings = new Settings(this);
            Databases = new DatabaseCollection(this);
        }

        public ServerConnection ConnectionContext { get; }
        public Information Information { get; }
        public Settings Settings { get; }
        public DatabaseCollection Databases { get; }

        /// <summary>The folder of the master database's data file.</summary>
        public string MasterDBPath => Folder(ConnectionContext.Scalar("SELECT physical_name FROM sys.master_files WHERE database_id = 1 AND type = 0"));

        /// <summary>The folder of the master database's log file (its data file's where it keeps none apart).</summary>
        public string MasterDBLogPath => Folder(ConnectionContext.Scalar("SELECT physical_name FROM sys.master_files WHERE database_id = 1 AND type = 1")) ?? MasterDBPath;

        static string Folder(object path) => path is string s ? System.IO.Path.GetDirectoryName(s) : null;

        /// <summary>Ends the other sessions in the database.</summary>
        public void KillAllProcesses(string databaseName)
        {
            string db = Quote(databaseName);
            ConnectionContext.Execute("ALTER DATABASE " + db + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE");
            ConnectionContext.Execute("ALTER DATABASE " + db + " SET MULTI_USER");
        }

        internal static string Quote(string name) => "[" + name.Replace("]", "]]") + "]";
    }

    public class Information
    {
        readonly Server server;
        internal Information(Server server) { this.server = server; }

        public Version Version => new Version((string)server.ConnectionContext.Scalar("SELECT CAST(SERVERPROPERTY('ProductVersion') AS nvarchar(128))"));
    }

    public class Settings
    {
        readonly Server server;
        internal Settings(Server server) { this.server = server; }

        /// <summary>The default folder of new data files; empty where the server keeps none (then MasterDBPath).</summary>
        public string DefaultFile => server.ConnectionContext.Scalar("SELECT CAST(SERVERPROPERTY('InstanceDefaultDataPath') AS nvarchar(512))") as string ?? "";

        public string DefaultLog => server.ConnectionContext.Scalar("SELECT CAST(SERVERPROPERTY('InstanceDefaultLogPath') AS nvarchar(512))") as string ?? "";
    }

    public class DatabaseCollection
    {
        readonly Server server;
        internal DatabaseCollection(Server server) { this.server = server; }

        /// <summary>The database of that name, or null where the server has none.</summary>
        public Database this[string name]
        {
            get
            {
                var found = server.ConnectionContext.Scalar("SELECT name FROM sys.databases WHERE name = @name", "@name", name) as string;
                return found == null ? null : new Database(server, found);
            }
        }
    }

    public class Database
    {
        readonly Server server;
        internal Database(Server server, string name) { this.server = server; Name = name; }

        public string Name { get; }

        /// <summary>The size of the database's files in MB.</summary>
        public double Size
        {
            get
            {
                var mb = server.ConnectionContext.Scalar("SELECT SUM(CAST(f.size AS float)) * 8 / 1024 FROM sys.master_files f, sys.databases d WHERE f.database_id = d.database_id AND d.name = @name", "@name", Name);
                return mb is DBNull || mb == null ? 0 : Convert.ToDouble(mb);
            }
        }

        public void SetOffline() => server.ConnectionContext.Execute("ALTER DATABASE " + Server.Quote(Name) + " SET OFFLINE WITH ROLLBACK IMMEDIATE");

        public void SetOnline() => server.ConnectionContext.Execute("ALTER DATABASE " + Server.Quote(Name) + " SET ONLINE");
    }
}
