// Stand-in for the Jet/OleDb provider over SQLite: OleDbCommand runs one Jet SQL statement (translated by JetSql) on
// the SQLite file, binding parameters by position as Jet does; OleDbParameter, its collection and OleDbType.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace Jet
{
    public sealed class OleDbCommand : DbCommand, ICloneable
    {
        OleDbConnection connection;
        OleDbTransaction transaction;

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; this.connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { this.transaction = transaction; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;

        public new OleDbConnection Connection { get => connection; set => connection = value; }
        protected override DbConnection DbConnection { get => connection; set => connection = (OleDbConnection)value; }

        public new OleDbTransaction Transaction { get => transaction; set => transaction = value; }
        protected override DbTransaction DbTransaction { get => transaction; set => transaction = (OleDbTransaction)value; }

        public new OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();
        protected override DbParameterCollection DbParameterCollection => Parameters;

        public new OleDbParameter CreateParameter() => new OleDbParameter();
        protected override DbParameter CreateDbParameter() => CreateParameter();

        /// <summary>
        /// Cancel does nothing in this stub, whereas System.Data.OleDb asks the provider to stop
        /// the running command.
        /// </summary>
        public override void Cancel() { }
        /// <summary>
        /// Prepare does nothing in this stub, whereas System.Data.OleDb has the provider prepare
        /// the statement and throws when the connection is not set or not open.
        /// </summary>
        public override void Prepare() { }

        public new OleDbDataReader ExecuteReader() => Execute(CommandBehavior.Default);
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) => Execute(behavior);
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => Execute(behavior);

        public override int ExecuteNonQuery()
        {
            using (var r = Execute(CommandBehavior.Default)) return r.RecordsAffected;
        }

        public override object ExecuteScalar()
        {
            using (var r = Execute(CommandBehavior.Default)) return r.FieldCount > 0 && r.Read() ? r.GetValue(0) : null;
        }

        object ICloneable.Clone()
        {
            var c = new OleDbCommand(CommandText, connection, transaction) { CommandType = CommandType, CommandTimeout = CommandTimeout };
            foreach (OleDbParameter p in Parameters) c.Parameters.Add((OleDbParameter)((ICloneable)p).Clone());
            return c;
        }

        OleDbDataReader Execute(CommandBehavior behavior)
        {
            if (connection == null || connection.State != ConnectionState.Open)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            if (string.IsNullOrEmpty(CommandText)) throw new InvalidOperationException("ExecuteReader: CommandText property has not been initialized");
            // Only TableDirect is rewritten, so a StoredProcedure command's text is run as SQL
            // text. With Jet, that text names a saved query, which is then executed.
            string sql = CommandType == CommandType.TableDirect ? "SELECT * FROM [" + CommandText + "]" : CommandText;
            var schema = connection.Schema;
            // This stub always uses the connection's pending transaction, whatever the command's
            // Transaction holds. System.Data.OleDb instead throws InvalidOperationException when
            // the connection has a pending local transaction and the command's Transaction is not
            // set to it.
            schema.Transaction = connection.Pending?.Inner;
            try
            {
                schema.Refresh();
                var st = JetSql.Translate(sql, Parameters.Cast<OleDbParameter>().Select(p => p.ParameterName ?? "").ToList(), schema);
                if (st.Ddl != null) return new OleDbDataReader(JetDdl.Execute(st.Ddl, schema));
                if (st.MarkerCoerce.Count > Parameters.Count) throw new OleDbException("No value given for one or more required parameters.");
                if (st.IntoTable != null) return new OleDbDataReader(SelectInto(st, schema));
                using (var cmd = schema.Command(st.Sql))
                {
                    Bind(cmd, st);
                    bool keys = (behavior & CommandBehavior.KeyInfo) != 0;
                    using (var r = cmd.ExecuteReader(keys ? CommandBehavior.KeyInfo : CommandBehavior.Default))
                        return new OleDbDataReader(r, keys, (behavior & CommandBehavior.SingleRow) != 0);
                }
            }
            catch (SqliteException e)
            {
                throw new OleDbException(Message(e), e);
            }
        }

        void Bind(SqliteCommand cmd, JetStatement st)
        {
            for (int k = 0; k < st.MarkerCoerce.Count; k++)
            {
                var p = (OleDbParameter)Parameters[k];
                cmd.Parameters.Add(new SqliteParameter("@p" + k, JetValues.ToSqlite(p.Value, st.MarkerCoerce[k], p.IsDate, p.OleDbType == OleDbType.Boolean && p.TypeSet)));
            }
        }

        /// <summary>SELECT ... INTO t FROM ...: makes t with the selected columns' types (a counter stays a counter) and fills it.</summary>
        int SelectInto(JetStatement st, JetSchema schema)
        {
            var defs = new List<string>();
            var names = new List<string>();
            using (var probe = schema.Command(st.Sql))
            {
                Bind(probe, st);
                using (var r = probe.ExecuteReader(CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo))
                {
                    var info = r.GetSchemaTable();
                    bool counter = false;
                    foreach (DataRow row in info.Rows)
                    {
                        if (row["IsHidden"] is bool hidden && hidden) continue;
                        string name = "\"" + ((string)row["ColumnName"]).Replace("\"", "\"\"") + "\"";
                        string type = row["DataTypeName"] as string ?? "";
                        bool auto = !counter && row["IsAutoIncrement"] is bool a && a && type.Equals("INTEGER", StringComparison.OrdinalIgnoreCase);
                        counter |= auto;
                        names.Add(name);
                        defs.Add(name + " " + type + (auto ? " PRIMARY KEY AUTOINCREMENT" : "") + (JetValues.ClrType(type) == typeof(string) ? " COLLATE NOCASE" : ""));
                    }
                }
            }
            int rows = 0;
            string table = "\"" + st.IntoTable.Replace("\"", "\"\"") + "\"";
            schema.Atomic(() =>
            {
                schema.Exec("CREATE TABLE " + table + " (" + string.Join(", ", defs) + ")");
                using (var cmd = schema.Command("INSERT INTO " + table + " (" + string.Join(", ", names) + ") " + st.Sql))
                {
                    Bind(cmd, st);
                    rows = cmd.ExecuteNonQuery();
                }
            });
            return rows;
        }

        /// <summary>SQLite's complaint in the words Jet uses for it.</summary>
        static string Message(SqliteException e)
        {
            string m = e.Message;
            int at = m.IndexOf("no such table: ", StringComparison.Ordinal);
            if (at >= 0) return "The Microsoft Jet database engine cannot find the input table or query '" + m.Substring(at + 15).Trim() + "'.  Make sure it exists and that its name is spelled correctly.";
            if (m.Contains("no such column")) return "No value given for one or more required parameters. (" + m.Trim() + ")";
            if (m.Contains("UNIQUE constraint failed")) return "The changes you requested to the table were not successful because they would create duplicate values in the index, primary key, or relationship. (" + m.Trim() + ")";
            at = m.IndexOf("NOT NULL constraint failed: ", StringComparison.Ordinal);
            if (at >= 0) return "The field '" + m.Substring(at + 28).Trim() + "' cannot contain a Null value because the Required property for this field is set to True.";
            at = m.IndexOf("no such function: ", StringComparison.Ordinal);
            if (at >= 0) return "Undefined function '" + m.Substring(at + 18).Trim() + "' in expression.";
            if (m.Contains("CHECK constraint failed")) return "The field is too small to accept the amount of data you attempted to add.  Try inserting or pasting less data.";
            if (m.Contains("already exists")) return "Table already exists. (" + m.Trim() + ")";
            if (m.Contains("readonly database")) return "Operation must use an updateable query.";
            if (m.Contains("database is locked")) return "Could not update; currently locked.";
            return m.Trim();
        }
    }

    public enum OleDbType
    {
        /// <summary>
        /// This enum has fewer members than System.Data.OleDb.OleDbType, which also covers unsigned
        /// integer and other types. The members given here keep that enum's numeric values.
        /// </summary>
        Empty = 0, SmallInt = 2, Integer = 3, Single = 4, Double = 5, Currency = 6, Date = 7, BSTR = 8, Boolean = 11, Variant = 12,
        Decimal = 14, TinyInt = 16, UnsignedTinyInt = 17, BigInt = 20, Guid = 72, Binary = 128, Char = 129, WChar = 130, Numeric = 131,
        DBDate = 133, DBTime = 134, DBTimeStamp = 135, VarChar = 200, LongVarChar = 201, VarWChar = 202, LongVarWChar = 203, VarBinary = 204,
        LongVarBinary = 205
    }

    public sealed class OleDbParameter : DbParameter, ICloneable
    {
        OleDbType? type;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; type = dataType; }
        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }
        public OleDbParameter(string name, OleDbType dataType, int size, string srcColumn) : this(name, dataType, size) { SourceColumn = srcColumn; }

        internal bool TypeSet => type.HasValue;
        internal bool IsDate => type == OleDbType.Date || type == OleDbType.DBDate || type == OleDbType.DBTimeStamp || type == OleDbType.DBTime;

        public OleDbType OleDbType
        {
            get => type ?? (Value == null || Value is DBNull ? OleDbType.VarWChar : TypeOf(Value.GetType()));
            set => type = value;
        }

        public override DbType DbType
        {
            get
            {
                switch (OleDbType)
                {
                    case OleDbType.Boolean: return DbType.Boolean;
                    case OleDbType.UnsignedTinyInt: case OleDbType.TinyInt: return DbType.Byte;
                    case OleDbType.SmallInt: return DbType.Int16;
                    case OleDbType.Integer: return DbType.Int32;
                    case OleDbType.BigInt: return DbType.Int64;
                    case OleDbType.Single: return DbType.Single;
                    case OleDbType.Double: return DbType.Double;
                    case OleDbType.Currency: return DbType.Currency;
                    case OleDbType.Decimal: case OleDbType.Numeric: return DbType.Decimal;
                    case OleDbType.Date: case OleDbType.DBDate: case OleDbType.DBTimeStamp: return DbType.DateTime;
                    case OleDbType.DBTime: return DbType.Time;
                    case OleDbType.Guid: return DbType.Guid;
                    case OleDbType.Binary: case OleDbType.VarBinary: case OleDbType.LongVarBinary: return DbType.Binary;
                    case OleDbType.Variant: return DbType.Object;
                    case OleDbType.Char: case OleDbType.VarChar: case OleDbType.LongVarChar: return DbType.AnsiString;
                    default: return DbType.String;
                }
            }
            set
            {
                switch (value)
                {
                    case DbType.Boolean: type = OleDbType.Boolean; break;
                    case DbType.Byte: type = OleDbType.UnsignedTinyInt; break;
                    case DbType.Int16: type = OleDbType.SmallInt; break;
                    case DbType.Int32: type = OleDbType.Integer; break;
                    case DbType.Int64: type = OleDbType.BigInt; break;
                    case DbType.Single: type = OleDbType.Single; break;
                    case DbType.Double: type = OleDbType.Double; break;
                    case DbType.Currency: type = OleDbType.Currency; break;
                    case DbType.Decimal: case DbType.VarNumeric: type = OleDbType.Decimal; break;
                    case DbType.Date: type = OleDbType.DBDate; break;
                    case DbType.DateTime: case DbType.DateTime2: case DbType.DateTimeOffset: type = OleDbType.DBTimeStamp; break;
                    case DbType.Time: type = OleDbType.DBTime; break;
                    case DbType.Guid: type = OleDbType.Guid; break;
                    case DbType.Binary: type = OleDbType.VarBinary; break;
                    case DbType.Object: type = OleDbType.Variant; break;
                    case DbType.AnsiString: case DbType.AnsiStringFixedLength: type = OleDbType.VarChar; break;
                    default: type = OleDbType.VarWChar; break;
                }
            }
        }

        /// <summary>
        /// These inferences differ from System.Data.OleDb in three cases. Here decimal gives
        /// Currency, DateTime gives Date and byte[] gives LongVarBinary, where System.Data.OleDb
        /// infers Decimal, DBTimeStamp and VarBinary.
        /// </summary>
        internal static OleDbType TypeOf(Type t)
        {
            if (t == typeof(bool)) return OleDbType.Boolean;
            if (t == typeof(byte)) return OleDbType.UnsignedTinyInt;
            if (t == typeof(short)) return OleDbType.SmallInt;
            if (t == typeof(int)) return OleDbType.Integer;
            if (t == typeof(long)) return OleDbType.BigInt;
            if (t == typeof(float)) return OleDbType.Single;
            if (t == typeof(double)) return OleDbType.Double;
            if (t == typeof(decimal)) return OleDbType.Currency;
            if (t == typeof(DateTime)) return OleDbType.Date;
            if (t == typeof(Guid)) return OleDbType.Guid;
            if (t == typeof(byte[])) return OleDbType.LongVarBinary;
            return OleDbType.VarWChar;
        }

        public override void ResetDbType() => type = null;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public new byte Precision { get; set; }
        public new byte Scale { get; set; }

        object ICloneable.Clone() => new OleDbParameter { type = type, Direction = Direction, IsNullable = IsNullable, ParameterName = ParameterName, Size = Size, SourceColumn = SourceColumn, SourceColumnNullMapping = SourceColumnNullMapping, SourceVersion = SourceVersion, Value = Value };
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();

        /// <summary>
        /// This stub adds a null parameter, or one already held by another collection, without
        /// complaint, and so does Add(object). System.Data.OleDb throws ArgumentNullException and
        /// ArgumentException for these.
        /// </summary>
        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter Add(string parameterName, OleDbType oleDbType) => Add(new OleDbParameter(parameterName, oleDbType));
        public OleDbParameter Add(string parameterName, OleDbType oleDbType, int size) => Add(new OleDbParameter(parameterName, oleDbType, size));
        public OleDbParameter Add(string parameterName, OleDbType oleDbType, int size, string sourceColumn) => Add(new OleDbParameter(parameterName, oleDbType, size, sourceColumn));
        public OleDbParameter Add(string parameterName, object value) => Add(new OleDbParameter(parameterName, value));
        public OleDbParameter AddWithValue(string parameterName, object value) => Add(new OleDbParameter(parameterName, value));
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }

        public new OleDbParameter this[int index] { get => items[index]; set => items[index] = value; }
        public new OleDbParameter this[string parameterName] { get => items[Find(parameterName)]; set => items[Find(parameterName)] = value; }

        int Find(string name)
        {
            int i = IndexOf(name);
            if (i < 0) throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + name + "' is not contained by this OleDbParameterCollection.");
            return i;
        }

        public override int Count => items.Count;
        public override object SyncRoot => ((ICollection)items).SyncRoot;
        public override void Clear() => items.Clear();
        public override bool Contains(object value) => items.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => items.Insert(index, (OleDbParameter)value);
        public override void Remove(object value) => items.Remove((OleDbParameter)value);
        public override void RemoveAt(int index) => items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => items.RemoveAt(Find(parameterName));
        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => items[Find(parameterName)];
        protected override void SetParameter(int index, DbParameter value) => items[index] = (OleDbParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => items[Find(parameterName)] = (OleDbParameter)value;
    }
}
