// Stand-in for the Jet/OleDb provider over SQLite: OleDbDataReader holds the whole result (so an unclosed reader
// locks nothing in the file), typed by each column's declared Access type, or for an expression by its values;
// OleDbDataAdapter is DbDataAdapter over OleDbCommand.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace Jet
{
    /// <summary>
    /// Holds the whole result in memory but otherwise answers as the provider's reader does for a
    /// single-result Jet command.
    /// </summary>
    public sealed class OleDbDataReader : DbDataReader
    {
        readonly string[] names;
        readonly Type[] types;
        readonly int[] sizes;
        readonly List<object[]> rows = new List<object[]>();
        readonly DataTable keyInfo;
        readonly int affected;
        int pos = -1;
        bool closed;

        internal OleDbDataReader(int recordsAffected)
        {
            names = new string[0];
            types = new Type[0];
            sizes = new int[0];
            affected = recordsAffected;
        }

        internal OleDbDataReader(SqliteDataReader r, bool keys, bool singleRow)
        {
            int count = r.FieldCount;
            if (keys)
            {
                keyInfo = r.GetSchemaTable();
                count = keyInfo.Rows.Cast<DataRow>().Count(row => !(row["IsHidden"] is bool h && h));
            }
            names = new string[count];
            types = new Type[count];
            sizes = new int[count];
            int expr = 1000;
            for (int i = 0; i < count; i++)
            {
                names[i] = r.GetName(i);
                string decl = r.GetDataTypeName(i);
                // an expression without an alias is named as Jet names it
                if (string.IsNullOrEmpty(decl) && names[i].Length > 0 && (names[i].Contains("(") || char.IsDigit(names[i][0]) || names[i][0] == '\''))
                    names[i] = "Expr" + expr++;
                types[i] = JetValues.ClrType(decl);
                sizes[i] = JetValues.TextSize(decl);
            }
            while (r.Read() && !(singleRow && rows.Count == 1))
            {
                var row = new object[count];
                for (int i = 0; i < count; i++) row[i] = types[i] == null ? Raw(r, i) : JetValues.ToClr(Raw(r, i), types[i]);
                rows.Add(row);
            }
            affected = r.RecordsAffected;
            for (int i = 0; i < count; i++)
                if (types[i] == null) types[i] = Infer(i);
        }

        static object Raw(SqliteDataReader r, int i)
        {
            if (r.IsDBNull(i)) return DBNull.Value;
            try { return r.GetValue(i); }
            catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
            {
                try { return r.GetString(i); } catch (InvalidCastException) { return r.GetDouble(i); }
            }
        }

        /// <summary>An expression's type from its values: whole numbers are Long (Int32), dates come back as dates, a mix is text.</summary>
        Type Infer(int i)
        {
            var values = rows.Select(row => row[i]).Where(v => !(v is DBNull)).ToList();
            Type t;
            if (values.Count == 0) t = typeof(string);
            else if (values.All(v => v is long)) t = values.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? typeof(int) : typeof(long);
            else if (values.All(v => v is long || v is double)) t = typeof(double);
            else if (values.All(v => v is byte[])) t = typeof(byte[]);
            else if (values.All(v => v is string s && JetValues.IsCanonicalDate(s))) t = typeof(DateTime);
            else if (values.All(v => v is string) || values.Any(v => v is string)) t = typeof(string);
            else t = values[0].GetType();
            foreach (var row in rows) row[i] = JetValues.ToClr(row[i], t);
            return t;
        }

        object[] Row
        {
            get
            {
                if (closed) throw new InvalidOperationException("Invalid attempt to read when reader is closed.");
                if (pos < 0 || pos >= rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
                return rows[pos];
            }
        }

        public override int FieldCount => names.Length;
        public override bool HasRows => rows.Count > 0;
        public override bool IsClosed => closed;
        public override int RecordsAffected => affected;
        public override int Depth => 0;
        /// <summary>
        /// Read returns false once the reader is closed, whereas the real OleDbDataReader throws
        /// InvalidOperationException there.
        /// </summary>
        public override bool Read() => !closed && ++pos < rows.Count;
        public override bool NextResult() => false;
        public override void Close() => closed = true;

        public override string GetName(int ordinal) => names[ordinal];
        public override Type GetFieldType(int ordinal) => types[ordinal];
        public override string GetDataTypeName(int ordinal)
        {
            switch (OleDbParameter.TypeOf(types[ordinal]))
            {
                case OleDbType.Boolean: return "DBTYPE_BOOL";
                case OleDbType.UnsignedTinyInt: return "DBTYPE_UI1";
                case OleDbType.SmallInt: return "DBTYPE_I2";
                case OleDbType.Integer: return "DBTYPE_I4";
                case OleDbType.BigInt: return "DBTYPE_I8";
                case OleDbType.Single: return "DBTYPE_R4";
                case OleDbType.Double: return "DBTYPE_R8";
                case OleDbType.Currency: return "DBTYPE_CY";
                case OleDbType.Date: return "DBTYPE_DATE";
                case OleDbType.Guid: return "DBTYPE_GUID";
                case OleDbType.LongVarBinary: return "DBTYPE_BINARY";
                default: return "DBTYPE_WVARCHAR";
            }
        }

        public override int GetOrdinal(string name)
        {
            int i = Array.IndexOf(names, name);
            if (i < 0) i = Array.FindIndex(names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }

        public override object GetValue(int ordinal) => Row[ordinal];
        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            Array.Copy(Row, values, n);
            return n;
        }

        public override bool IsDBNull(int ordinal) => Row[ordinal] is DBNull;
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));

        /// <summary>
        /// These getters convert the stored value with Convert, so for example GetInt32 on a Double
        /// or text column gives a number here. The real OleDbDataReader throws InvalidCastException
        /// unless the column already has the asked type.
        /// </summary>
        public override bool GetBoolean(int ordinal) => Convert.ToBoolean(Row[ordinal]);
        public override byte GetByte(int ordinal) => Convert.ToByte(Row[ordinal]);
        public override char GetChar(int ordinal) => Convert.ToChar(Row[ordinal]);
        public override DateTime GetDateTime(int ordinal) => Convert.ToDateTime(Row[ordinal]);
        public override decimal GetDecimal(int ordinal) => Convert.ToDecimal(Row[ordinal]);
        public override double GetDouble(int ordinal) => Convert.ToDouble(Row[ordinal]);
        public override float GetFloat(int ordinal) => Convert.ToSingle(Row[ordinal]);
        public override Guid GetGuid(int ordinal) => (Guid)Row[ordinal];
        public override short GetInt16(int ordinal) => Convert.ToInt16(Row[ordinal]);
        public override int GetInt32(int ordinal) => Convert.ToInt32(Row[ordinal]);
        public override long GetInt64(int ordinal) => Convert.ToInt64(Row[ordinal]);
        public override string GetString(int ordinal) => (string)Row[ordinal];

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])Row[ordinal];
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            var data = GetString(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override IEnumerator GetEnumerator() => new DbEnumerator(this);

        public override DataTable GetSchemaTable()
        {
            var t = new DataTable("SchemaTable");
            t.Columns.Add("ColumnName", typeof(string));
            t.Columns.Add("ColumnOrdinal", typeof(int));
            t.Columns.Add("ColumnSize", typeof(int));
            t.Columns.Add("NumericPrecision", typeof(short));
            t.Columns.Add("NumericScale", typeof(short));
            t.Columns.Add("DataType", typeof(Type));
            t.Columns.Add("ProviderType", typeof(int));
            t.Columns.Add("IsLong", typeof(bool));
            t.Columns.Add("AllowDBNull", typeof(bool));
            t.Columns.Add("IsReadOnly", typeof(bool));
            t.Columns.Add("IsRowVersion", typeof(bool));
            t.Columns.Add("IsUnique", typeof(bool));
            t.Columns.Add("IsKey", typeof(bool));
            t.Columns.Add("IsAutoIncrement", typeof(bool));
            t.Columns.Add("BaseSchemaName", typeof(string));
            t.Columns.Add("BaseCatalogName", typeof(string));
            t.Columns.Add("BaseTableName", typeof(string));
            t.Columns.Add("BaseColumnName", typeof(string));
            // a key counts only when all its columns are in the result (SQLite adds the missing ones as hidden)
            bool wholeKey = keyInfo != null && !keyInfo.Rows.Cast<DataRow>().Any(r => r["IsHidden"] is bool h && h);
            for (int i = 0; i < names.Length; i++)
            {
                var k = keyInfo?.Rows[i];
                object Get(string c, object otherwise) => k == null || k[c] is DBNull ? otherwise : k[c];
                t.Rows.Add(names[i], i, types[i] == typeof(string) && sizes[i] > 0 ? sizes[i] : types[i] == typeof(string) || types[i] == typeof(byte[]) ? int.MaxValue : 8, DBNull.Value, DBNull.Value, types[i], (int)OleDbParameter.TypeOf(types[i]),
                    types[i] == typeof(byte[]) || (types[i] == typeof(string) && sizes[i] == 0), Get("AllowDBNull", true), false, false,
                    wholeKey && (bool)Get("IsUnique", false), wholeKey && (bool)Get("IsKey", false), Get("IsAutoIncrement", false),
                    null, null, Get("BaseTableName", null), Get("BaseColumnName", names[i]));
            }
            return t;
        }
    }

    /// <summary>
    /// Unlike the real OleDbDataAdapter, this one has no RowUpdating or RowUpdated events and no
    /// Fill overloads taking an ADO Recordset.
    /// </summary>
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) { SelectCommand = new OleDbCommand(selectCommandText, new OleDbConnection(selectConnectionString)); }

        public new OleDbCommand SelectCommand { get => (OleDbCommand)base.SelectCommand; set => base.SelectCommand = value; }
        public new OleDbCommand InsertCommand { get => (OleDbCommand)base.InsertCommand; set => base.InsertCommand = value; }
        public new OleDbCommand UpdateCommand { get => (OleDbCommand)base.UpdateCommand; set => base.UpdateCommand = value; }
        public new OleDbCommand DeleteCommand { get => (OleDbCommand)base.DeleteCommand; set => base.DeleteCommand = value; }
    }
}
