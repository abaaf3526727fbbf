// Stand-in for the Jet/ACE engine behind System.Data.OleDb, over SQLite (Mono.Data.Sqlite): OleDbConnection opens
// the Data Source of a Jet connection string ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=x.mdb;...") as a SQLite
// file; the password is not checked. Excel sources fail as on a machine without the Excel ISAM or the ACE provider.
// Also the transaction, the provider factory (invariant name System.Data.OleDb), OleDbSchemaGuid, OleDbException,
// and the schema rowsets (Tables, Columns, Indexes, DataSourceInformation answering "MS Jet").
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Text;
using Mono.Data.Sqlite;

namespace Jet
{
    public sealed class OleDbConnection : DbConnection, ICloneable
    {
        static OleDbConnection() { SqliteFunction.RegisterFunction(typeof(JetCall)); }

        string connectionString = "";
        SqliteConnection inner;
        internal JetSchema Schema;
        internal OleDbTransaction Pending;

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get => connectionString;
            set
            {
                if (inner != null) throw new InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.");
                connectionString = value ?? "";
            }
        }

        string Setting(string key)
        {
            var b = new DbConnectionStringBuilder { ConnectionString = connectionString };
            return b.TryGetValue(key, out object v) ? Convert.ToString(v) : "";
        }

        public string Provider => Setting("Provider");
        public override string DataSource => Setting("Data Source");
        public override string Database => "";
        /// <summary>
        /// This stub gives a fixed string even while closed, whereas System.Data.OleDb throws
        /// InvalidOperationException when ServerVersion is read on a closed connection.
        /// </summary>
        public override string ServerVersion => "04.00.0000";
        public override ConnectionState State => inner == null ? ConnectionState.Closed : ConnectionState.Open;
        protected override DbProviderFactory DbProviderFactory => OleDbFactory.Instance;

        public override void Open()
        {
            if (inner != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            string provider = Provider;
            if (provider.Length == 0) throw new ArgumentException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.");
            bool ace = provider.StartsWith("Microsoft.ACE.OLEDB", StringComparison.OrdinalIgnoreCase);
            if (!ace && !provider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase))
                throw new InvalidOperationException("The '" + provider + "' provider is not registered on the local machine.");
            if (Setting("Extended Properties").IndexOf("Excel", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                if (ace) throw new InvalidOperationException("The '" + provider + "' provider is not registered on the local machine.");
                throw new OleDbException("Could not find installable ISAM.");
            }
            string path = ResolvePath(DataSource);
            if (!File.Exists(path)) throw new OleDbException("Could not find file '" + path + "'.");
            var header = new byte[16];
            using (var f = File.OpenRead(path)) f.Read(header, 0, 16);
            if (Encoding.ASCII.GetString(header) != "SQLite format 3\0") throw new OleDbException("Unrecognized database format '" + path + "'.");
            var csb = new SqliteConnectionStringBuilder { DataSource = path, Version = 3, Pooling = false, DefaultTimeout = 30 };
            var c = new SqliteConnection(csb.ConnectionString);
            c.Open();
            inner = c;
            Schema = new JetSchema(c);
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        /// <summary>A Jet data source path as Windows would find it: |DataDirectory|, backslashes, any letter case.</summary>
        internal static string ResolvePath(string source)
        {
            string path = source.Trim();
            int dd = path.IndexOf("|DataDirectory|", StringComparison.OrdinalIgnoreCase);
            if (dd >= 0)
            {
                string dir = AppDomain.CurrentDomain.GetData("DataDirectory") as string ?? AppDomain.CurrentDomain.BaseDirectory;
                path = path.Substring(0, dd) + dir.TrimEnd('/', '\\') + "/" + path.Substring(dd + 15).TrimStart('/', '\\');
            }
            if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            if (File.Exists(path) || path.Length == 0) return path;
            // walk the folders, matching each name without regard to case
            string full = Path.GetFullPath(path);
            string found = Path.GetPathRoot(full);
            foreach (string part in full.Substring(found.Length).Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string exact = Path.Combine(found, part);
                if (File.Exists(exact) || Directory.Exists(exact)) { found = exact; continue; }
                if (!Directory.Exists(found)) return path;
                string match = Directory.EnumerateFileSystemEntries(found).FirstOrDefault(e => string.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase));
                if (match == null) return path;
                found = match;
            }
            return found;
        }

        public override void Close()
        {
            if (inner == null) return;
            Pending = null;
            inner.Close();
            inner.Dispose();
            inner = null;
            Schema = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string databaseName) => throw new InvalidOperationException("The Microsoft Jet provider does not support changing the database.");

        internal SqliteConnection Inner => inner ?? throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");

        public new OleDbTransaction BeginTransaction() => BeginTransaction(IsolationLevel.ReadCommitted);

        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel)
        {
            if (Pending != null) throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            // The isolation level is only recorded and reported back, and the SQLite transaction
            // begins the same way for every level. System.Data.OleDb passes the level on to the
            // provider.
            Pending = new OleDbTransaction(this, Inner.BeginTransaction(), isolationLevel);
            return Pending;
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => BeginTransaction(isolationLevel);

        public new OleDbCommand CreateCommand() => new OleDbCommand { Connection = this };
        protected override DbCommand CreateDbCommand() => CreateCommand();

        object ICloneable.Clone() => new OleDbConnection(connectionString);

        // ---------------------------------------------------------------- schema rowsets

        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            string[] r = (restrictions ?? new object[0]).Select(o => o == null || o is DBNull ? null : Convert.ToString(o)).ToArray();
            if (schema == OleDbSchemaGuid.Tables) return Tables(r);
            if (schema == OleDbSchemaGuid.Columns) return Columns(r);
            if (schema == OleDbSchemaGuid.Indexes) return Indexes(r);
            // Only the Tables, Columns and Indexes rowsets are answered here. The Jet provider
            // under System.Data.OleDb also answers others, such as Views and Procedures.
            throw new ArgumentException("The Microsoft Jet provider does not support the schema rowset " + schema + ".");
        }

        public override DataTable GetSchema() => GetSchema("MetaDataCollections");
        public override DataTable GetSchema(string collectionName) => GetSchema(collectionName, null);

        public override DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            string[] r = restrictionValues ?? new string[0];
            switch ((collectionName ?? "").ToLowerInvariant())
            {
                case "tables": return Tables(r);
                case "columns": return Columns(r);
                case "indexes": return Indexes(r);
                case "datasourceinformation":
                    var info = Table("DataSourceInformation", "CompositeIdentifierSeparatorPattern", "DataSourceProductName", "DataSourceProductVersion",
                        "DataSourceProductVersionNormalized", "ParameterMarkerFormat", "ParameterMarkerPattern", "QuotedIdentifierPattern", "StatementSeparatorPattern", "StringLiteralPattern");
                    info.Rows.Add(@"\.", "MS Jet", "04.00.0000", "04.00.0000", "?", @"\?", @"(([^\[]|\]\])*)", ";", "'(([^']|'')*)'");
                    return info;
                case "metadatacollections":
                    var meta = Table("MetaDataCollections", "CollectionName", "NumberOfRestrictions", "NumberOfIdentifierParts");
                    meta.Rows.Add("MetaDataCollections", 0, 0);
                    meta.Rows.Add("DataSourceInformation", 0, 0);
                    meta.Rows.Add("Tables", 4, 3);
                    meta.Rows.Add("Columns", 4, 4);
                    meta.Rows.Add("Indexes", 5, 4);
                    return meta;
                // This stub answers only five collections. System.Data.OleDb also lists
                // collections such as DataTypes, Restrictions and ReservedWords.
                default: throw new ArgumentException("The requested collection (" + collectionName + ") is not defined.");
            }
        }

        static DataTable Table(string name, params string[] columns)
        {
            var t = new DataTable(name);
            foreach (var c in columns) t.Columns.Add(c);
            return t;
        }

        static bool Match(string[] r, int i, string value) => r.Length <= i || r[i] == null || string.Equals(r[i], value, StringComparison.OrdinalIgnoreCase);

        JetSchema Current()
        {
            if (inner == null) throw new InvalidOperationException("Invalid operation. The connection is closed.");
            Schema.Transaction = Pending?.Inner;
            Schema.Refresh();
            return Schema;
        }

        DataTable Tables(string[] r)
        {
            var s = Current();
            var t = Table("Tables", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID", "DESCRIPTION", "TABLE_PROPID", "DATE_CREATED", "DATE_MODIFIED");
            var views = s.Strings("SELECT name FROM sqlite_master WHERE type = 'view'");
            foreach (string name in s.Tables.Where(n => n != "jet_rebuild" && n != "jet_counters").OrderBy(n => n, StringComparer.OrdinalIgnoreCase))
            {
                string type = views.Contains(name) ? "VIEW" : "TABLE";
                // Only the catalog, schema, name and type cells are filled. TABLE_GUID,
                // DESCRIPTION, DATE_CREATED and DATE_MODIFIED stay null, whereas Jet fills the
                // creation and modification dates.
                if (Match(r, 2, name) && Match(r, 3, type)) t.Rows.Add(null, null, name, type);
            }
            return t;
        }

        DataTable Columns(string[] r)
        {
            var s = Current();
            var t = new DataTable("Columns");
            foreach (var c in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME" }) t.Columns.Add(c);
            t.Columns.Add("ORDINAL_POSITION", typeof(long));
            t.Columns.Add("COLUMN_HASDEFAULT", typeof(bool));
            t.Columns.Add("COLUMN_DEFAULT");
            t.Columns.Add("IS_NULLABLE", typeof(bool));
            t.Columns.Add("DATA_TYPE", typeof(int));
            t.Columns.Add("CHARACTER_MAXIMUM_LENGTH", typeof(long));
            foreach (string table in s.Tables.Where(n => Match(r, 2, n)).OrderBy(n => n, StringComparer.OrdinalIgnoreCase))
            {
                int pos = 1;
                foreach (var c in s.Columns(table))
                {
                    if (Match(r, 3, c.Name))
                    {
                        int open = c.Type.IndexOf('(');
                        object len = open > 0 && long.TryParse(c.Type.Substring(open + 1).TrimEnd(')'), out long n) ? (object)n : DBNull.Value;
                        // DATA_TYPE comes from the inferred CLR type, so a text column reports
                        // VarWChar (202), where Jet reports WChar (130). This rowset also has
                        // fewer columns than Jet's, with no precision, scale or flags.
                        t.Rows.Add(null, null, table, c.Name, pos, c.Default != null, c.Default, !c.NotNull && c.Pk == 0, (int)OleDbParameter.TypeOf(JetValues.ClrType(c.Type)), len);
                    }
                    pos++;
                }
            }
            return t;
        }

        DataTable Indexes(string[] r)
        {
            // restrictions: TABLE_CATALOG, TABLE_SCHEMA, INDEX_NAME, TYPE, TABLE_NAME
            var s = Current();
            var t = Table("Indexes", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "INDEX_NAME", "PRIMARY_KEY", "UNIQUE", "COLUMN_NAME", "ORDINAL_POSITION");
            t.Columns["PRIMARY_KEY"].DataType = typeof(bool);
            t.Columns["UNIQUE"].DataType = typeof(bool);
            t.Columns["ORDINAL_POSITION"].DataType = typeof(long);
            // Only the INDEX_NAME (r[2]) and TABLE_NAME (r[4]) restrictions are applied; a TYPE
            // restriction in r[3] is ignored. The rowset also lacks Jet's columns such as
            // CLUSTERED, NULLS and CARDINALITY.
            foreach (string table in s.Tables.Where(n => Match(r, 4, n)).OrderBy(n => n, StringComparer.OrdinalIgnoreCase))
            {
                if (Match(r, 2, "PrimaryKey"))
                    foreach (var c in s.Columns(table).Where(c => c.Pk > 0).OrderBy(c => c.Pk))
                        t.Rows.Add(null, null, table, "PrimaryKey", true, true, c.Name, c.Pk);
                foreach (string index in s.Strings("SELECT name FROM sqlite_master WHERE type = 'index' AND tbl_name = @p0 AND sql IS NOT NULL", table))
                {
                    string shown = index.StartsWith(table + ".", StringComparison.OrdinalIgnoreCase) ? index.Substring(table.Length + 1) : index;
                    if (!Match(r, 2, shown)) continue;
                    bool unique = s.Strings("SELECT sql FROM sqlite_master WHERE name = @p0", index)[0].StartsWith("CREATE UNIQUE", StringComparison.OrdinalIgnoreCase);
                    int pos = 1;
                    foreach (string col in s.Strings("SELECT name FROM pragma_index_info(@p0)", index))
                        t.Rows.Add(null, null, table, shown, false, unique, col, pos++);
                }
            }
            return t;
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        readonly OleDbConnection connection;
        readonly IsolationLevel level;
        internal SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner, IsolationLevel level)
        {
            this.connection = connection;
            Inner = inner;
            this.level = level;
        }

        public new OleDbConnection Connection => Inner == null ? null : connection;
        protected override DbConnection DbConnection => Connection;
        public override IsolationLevel IsolationLevel => level;

        public override void Commit() => End(true);
        public override void Rollback() => End(false);

        void End(bool commit)
        {
            if (Inner == null) throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
            if (commit) Inner.Commit(); else Inner.Rollback();
            Inner.Dispose();
            Inner = null;
            if (connection.Pending == this) connection.Pending = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Inner != null && connection.State == ConnectionState.Open) End(false);
            base.Dispose(disposing);
        }
    }

    /// <summary>The factory EnterpriseLibrary's GenericDatabase takes from DbProviderFactories (invariant name System.Data.OleDb).</summary>
    public sealed class OleDbFactory : DbProviderFactory
    {
        public static readonly OleDbFactory Instance = new OleDbFactory();

        public override DbCommand CreateCommand() => new OleDbCommand();
        public override DbConnection CreateConnection() => new OleDbConnection();
        public override DbParameter CreateParameter() => new OleDbParameter();
        public override DbDataAdapter CreateDataAdapter() => new OleDbDataAdapter();
        /// <summary>
        /// This factory returns a plain DbConnectionStringBuilder rather than an
        /// OleDbConnectionStringBuilder. It also leaves CreateCommandBuilder at the base class,
        /// which gives null, whereas System.Data.OleDb supplies an OleDbCommandBuilder.
        /// </summary>
        public override DbConnectionStringBuilder CreateConnectionStringBuilder() => new DbConnectionStringBuilder();
    }

    public static class OleDbSchemaGuid
    {
        // the OLE DB schema rowset identifiers (DBSCHEMA_TABLES, DBSCHEMA_COLUMNS, DBSCHEMA_INDEXES)
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Indexes = new Guid("c8b5221e-5cf3-11ce-ade5-00aa0044773d");
    }

    public sealed class OleDbException : DbException
    {
        /// <summary>
        /// Only the message, inner exception and E_FAIL HResult are carried. System.Data.OleDb's
        /// OleDbException also exposes an Errors collection of provider errors, which is absent
        /// here.
        /// </summary>
        internal OleDbException(string message, Exception inner = null) : base(message, inner) { HResult = unchecked((int)0x80004005); }
    }
}
